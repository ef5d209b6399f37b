/*
 * Sizes and checks a stepped pad footing under an axial load and two moments, and returns bar
 * diameters, plan sizes, steel areas, bar spacings and qs as strings. Settings come from the first
 * General and FootingSpec rows. FootingSizeFixation fixes lx and ly, the gross depth follows from
 * lx, and corner soil pressures come from P/A ± M·c/I. Those pressures give the moments at the
 * column faces, a minimum-depth check and the steel in both directions. When IsWrite is set the
 * working also goes to an HTML report with drawings, and a later shear, punching and final-drawing
 * pass runs after the return array is filled, so nothing it revises reaches the caller.
 */
using System;
using Autodesk;
using Autodesk.AutoCAD;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common; 
namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        /// <summary>
        /// Calulation Footings Design Parameters
        /// </summary>
        protected internal static string[] FootingsCalculation(double RequiredPuz, double RequiredMuz, double RequiredMuy, double LyByLx, double qs, double CS1, double CS2, bool IsWrite)
        {
            
            // The column sizes are scaled by 1/1000, the same scale applied below to cover and bar
            // diameters, so every length in the method is in metres; the report later multiplies
            // by 1000 to print mm.
            CS1 /= 1000;
            CS2 /= 1000;

            // Holds the nine result strings filled in order before the IsWrite-only revision pass:
            // X and Y bar diameters, lx, ly, the XX and YY steel areas, the two spacings and qs.
            string[] FootingsPass = new string[9];
            // Passed unchanged as the first argument of each SteelAreaForGivenEmmuSinglyReinforced
            // call.
            double b = 0.0;

            // General Parameters
            DBOptions.GeneralRow g;
            // Footing Specific 
            DBOptions.FootingSpecRow FootingSpecRow;

            // Only the first row of each options table is read, so both tables must hold at least
            // one row before this method runs.
            g = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];
            FootingSpecRow = (DBOptions.FootingSpecRow)ProESTMDI.ME.dsReBarOptions.FootingSpec.Rows[0];
            // Cover and bar diameters become metres here so that d = p − Cover − XbarDia/2 stays
            // in one unit.
            double Cover = g.FtgCover / 1000;
            double XbarDia = FootingSpecRow.XBarDia / 1000;
            double YbarDia = FootingSpecRow.YBarDia / 1000;
            double LeastCount = FootingSpecRow.LeastCount;

            double fck = g.GrdConc;
            double fy = g.GrdSteel;
            double msFs = g.MSFS;
            double msFc = g.MSFC;
            double gF = g.LiveLoad;
            double YM = g.YM;
            // For fck = 25 this gives 5000·5 = 25000.
            double emmu = 5000 * System.Math.Sqrt(fck);
            double fctbFy = g.GrdConc;
            // Drawing scale in canvas units per metre: a 2 m footing is drawn 100 units wide. The
            // shear drawings switch it to 30.
            double htmlFactor = 50;
            // Placeholder only; it is set to 50/gf before it is first used.
            double scaleFactor1 = 1;

            double PuZ = RequiredPuz;
            // The axial load is raised by 10% before sizing and pressure work, so 1000 kN becomes
            // 1100 kN. This raised value is also what the report prints as Pu.
            PuZ *= 1.1;
            double MuZ = RequiredMuz;
            double MuY = RequiredMuy;

            // These minimum dimensions are only starting values; FootingSizeFixation receives lx
            // and ly by ref and leaves the final plan size in them.
            double lx = FootingSpecRow.MinDimAboutLx;
            double ly = FootingSpecRow.MinDimAboutLy;

            double pt = 0.0;
            double ast, astl;
            // Number of steps on top of the base block. It drives the plan and elevation loops and
            // the nr + 1 punching checks.
            int nr = FootingSpecRow.NoofSteps;
            double cs1 = CS1;
            double cs2 = CS2;
            double sh1 = FootingSpecRow.StepHeight;
            double so1 = FootingSpecRow.Stepoffset;
            double gf, gr, gc, gl;
            double xs, xu, add, ads;
            double q3, q2, q4, q1, q1Pos;
            // These start at zero because they are passed by ref to PressureDiagramXX and
            // PressureDiagramYY, and C# requires definite assignment before a ref argument.
            double q11 = 0, q21 = 0, q41 = 0, q31 = 0;
            double mx, qmaxx, qmaxxy;
            double my;
            double momentx;
            double momenty;
            double mfx, qmaxxx;
            double mfy, qmaxyy, qmaxyy1;
            double af2x, qmaxxdef, forcex;
            double af2y, qmaxydef;
            double beta, v, vway, deff;
            double vby;
            double csx, csy, csyExact, vuxExact, vuyExact;
            double vwX, vwY;
            double finalDepth, finalCs1, finalCs2;
            double arcRadius;
            int i, j, k;
            // Scratch arrays reused by every drawing: xy and xy3 hold one point, xy1 and xy2 hold
            // four corners as x,y pairs.
            double[] xy = new double[2];
            double[] xy1 = new double[8];
            double[] xy2 = new double[8];
            double[] xy3 = new double[2];
            string heading = "";
            string str1, str2, str3, str4;
            double PmPt;
            double PmPm;
            double[] arrow = new double[6];

            if (IsWrite == true)
            {
                // The design constants are written before any sizing, so they head the report.
                HTMLUtil.DesignParameters(gF, msFs, msFc, YM, emmu, fck, fy, fctbFy);
            }


            // Must run before anything that reads lx or ly. The gross depth, pressures, moments
            // and drawings all use the plan size left here.
            HTMLUtil.FootingSizeFixation(MuZ , MuY, PuZ, qs, LyByLx, ref lx, ref ly);



            double h;

            // Gross depth is a quarter of lx with a 0.3 m floor: lx = 2.0 gives 0.5, while lx =
            // 1.0 gives 0.25 and so 0.3. At lx = 1.2 both branches give 0.3.
            if (lx * .25 > 0.3)
            {
                h = lx * .25;
            }
            else
            {
                h = 0.3;
            }

            double p;
            p = h;
            double d;
            // Effective depth to the centre of the bottom X bars. With p = 0.5, Cover = 0.05 and
            // XbarDia = 0.012 it is 0.444.
            d = p - Cover - XbarDia / 2;

            if (IsWrite == true)
            {
                SectionProperties(Cover, XbarDia, YbarDia, PuZ, MuZ, MuY, lx, ly, p, d);

                heading = "Footing Plan";
                // Each drawing section is opened by HTMLConvas under a heading, and the shapes
                // that follow are added under that same heading string.
                HTMLUtil.HTMLConvas(heading, lx * htmlFactor + 50, ly * htmlFactor + 50, "", "", "", "Nr of Steps: " + nr + "; Step offset: " + so1);
                HTMLUtil.FootingPlansFromCentrePoint(heading, lx / 2, ly / 2, lx, ly, htmlFactor);
                for (j = 0; j <= nr - 1; j++)
                {
                    // Step j is inset by so1 on every side per level. With lx = 2 and so1 = 0.15,
                    // the first step is 1.7 wide and the second 1.4.
                    HTMLUtil.FootingPlansFromCentrePoint(heading, lx / 2, ly / 2, lx - (j + 1) * 2 * so1, ly - (j + 1) * 2 * so1, htmlFactor);
                }
                // The column rectangle is centred by offsetting half its size from the footing
                // centre, in scaled units.
                HTMLUtil.HTMLRectangle(heading, lx * htmlFactor / 2 - cs1 * htmlFactor / 2, ly * htmlFactor / 2 - cs2 * htmlFactor / 2, cs1 * htmlFactor, cs2 * htmlFactor);
                HTMLUtil.HTMLText(heading, htmlFactor * lx / 2, htmlFactor * ly + 12, "Lx=" + lx + "", "#ff0000", "white");
                HTMLUtil.HTMLText(heading, htmlFactor * lx + 2, htmlFactor * ly / 2, "Ly=" + ly + "", "#ff0000", "white");
                if (MuY != 0)
                {
                    xy[0] = htmlFactor * (lx / 2 - cs1 / 2);
                    xy[1] = htmlFactor * (ly / 2 - cs2 / 2);
                    arcRadius = ly / 3 * htmlFactor;
                    // Math.Atan(1) is π/4, so this arc runs from 225° to 315° around the column
                    // corner.
                    HTMLUtil.HTMLArc(heading, xy, arcRadius, 5 * System.Math.Atan(1), 7 * System.Math.Atan(1), false, 0.5, false, "white");
                    // The three arrow points straddle the arc end at 45°, at radius +5, the arc
                    // itself and −5, which forms the arrowhead.
                    arrow[0] = htmlFactor * (lx / 2 - cs1 / 2) + (arcRadius + 5) * Math.Cos(Math.Atan(1));
                    arrow[1] = htmlFactor * (ly / 2 - cs2 / 2) - (arcRadius + 5) * Math.Sin(Math.Atan(1));
                    arrow[2] = htmlFactor * (lx / 2 - cs1 / 2) + (arcRadius) * Math.Cos(Math.Atan(1));
                    arrow[3] = htmlFactor * (ly / 2 - cs2 / 2) - (arcRadius) * Math.Sin(Math.Atan(1)) + 5;
                    arrow[4] = htmlFactor * (lx / 2 - cs1 / 2) + (arcRadius - 5) * Math.Cos(Math.Atan(1));
                    arrow[5] = htmlFactor * (ly / 2 - cs2 / 2) - (arcRadius - 5) * Math.Sin(Math.Atan(1));
                    HTMLUtil.HTMLPolyline2D(heading, arrow, true, 0.5, true, "#cc00000");
                    HTMLUtil.HTMLText(heading, htmlFactor * (lx / 2 - cs1 / 2) + (arcRadius + 5) * Math.Cos(Math.Atan(1)), htmlFactor * (ly / 2 - cs2 / 2) - (arcRadius + 5) * Math.Sin(Math.Atan(1)), "My:" + MuY, "#ff0000", "#ff0000");
                }
                if (MuZ != 0)
                {
                    // The Mx arc is centred on the column's right face at mid-height and runs from
                    // 315° through 45°.
                    xy[0] = htmlFactor * (lx / 2 + cs1 / 2);
                    xy[1] = htmlFactor * (ly / 2);
                    arcRadius = ly / 3 * htmlFactor;
                    HTMLUtil.HTMLArc(heading, xy, arcRadius, 7 * System.Math.Atan(1), System.Math.Atan(1), false, 0.5, false, "blue");
                    arrow[0] = htmlFactor * (lx / 2 + cs1 / 2) + (arcRadius - 5) * Math.Cos(Math.Atan(1));
                    arrow[1] = htmlFactor * (ly / 2) + (arcRadius - 5) * Math.Sin(Math.Atan(1));
                    arrow[2] = htmlFactor * (lx / 2 + cs1 / 2) + (arcRadius + 5) * Math.Cos(Math.Atan(1));
                    arrow[3] = htmlFactor * (ly / 2) + (arcRadius + 5) * Math.Sin(Math.Atan(1));
                    arrow[4] = htmlFactor * (lx / 2 + cs1 / 2) + (arcRadius - 5) * Math.Cos(Math.Atan(1));
                    arrow[5] = htmlFactor * (ly / 2) + (arcRadius - 5) * Math.Sin(Math.Atan(1)) + 8;
                    HTMLUtil.HTMLPolyline2D(heading, arrow, true, 0.5, true, "#cc00000");
                    HTMLUtil.HTMLText(heading, htmlFactor * (lx / 2) - cs1 / 2 + arcRadius * Math.Cos(Math.Atan(1)) + 25, htmlFactor * (ly / 2) - cs2 / 2 + arcRadius * Math.Sin(Math.Atan(1)) + 15, "Mx:" + MuZ, "#ff0000", "#ff0000");
                    HTMLUtil.HTMLLineOrds(heading, lx / 2, 0, lx / 2, ly / 3, 1, "#ff0000");
                    HTMLUtil.HTMLText(heading, htmlFactor * (lx / 2), htmlFactor * (ly / 2 - cs2), "Pu:" + PuZ + "kN", "#ff0000", "#ff0000");
                }
                // Blue centre lines through the footing in both directions.
                HTMLUtil.HTMLLineOrds(heading, htmlFactor * lx / 2, 0, htmlFactor * lx / 2, htmlFactor * ly, 0.5, "#0000CC");
                HTMLUtil.HTMLLineOrds(heading, htmlFactor * 0, htmlFactor * ly / 2, htmlFactor * lx, htmlFactor * ly / 2, 0.5, "#0000CC");
                HTMLUtil.HTMLLineOrds(heading, htmlFactor * lx / 2 + cs1 / 2, 0, htmlFactor * lx / 2 + cs1 / 2, htmlFactor * ly, 0.5, "#CC0000");
                HTMLUtil.HTMLLineOrds(heading, htmlFactor * 0, htmlFactor * ly / 2 + cs2 / 2, htmlFactor * lx, htmlFactor * ly / 2 + cs2 / 2, 0.5, "#CC0000");
                // The elevation reuses ly as the canvas baseline height, so the base block sits
                // with its bottom at y = ly.
                heading = "Footing Elevation";
                HTMLUtil.HTMLConvas(heading, lx * htmlFactor + 100, ly * htmlFactor + 25, "", "", "", "Nr of Steps: " + nr + "; Step offset: " + so1);
                HTMLUtil.HTMLText(heading, htmlFactor * lx / 2, htmlFactor * ly + 12, "Lx=" + lx + "", "#ff0000", "blue");
                HTMLUtil.HTMLText(heading, htmlFactor * (lx - so1) + 2, htmlFactor * (ly - p) - 10, "StH=" + Convert.ToString(sh1) + "", "#ff0000", "blue");
                HTMLUtil.HTMLText(heading, htmlFactor * lx + 2, htmlFactor * ly - 10, "Dg=" + Convert.ToString(p) + "", "#ff0000", "blue");

                // Draws the base block of height p first; the steps are then stacked above it,
                // each sh1 high and narrower by 2·so1 per level.
                HTMLUtil.FootingElevationsFromCentrePoint(heading, lx / 2, ly, lx, p, htmlFactor);
                for (j = 0; j < nr; j++)
                {
                    HTMLUtil.FootingElevationsFromCentrePoint(heading, lx / 2, ly - p - j * sh1, lx - (j + 1) * 2 * so1, sh1, htmlFactor);
                }
                // After the loop j equals nr, so the 10-unit column stub is placed on top of the
                // last step.
                HTMLUtil.FootingElevationsFromCentrePoint(heading, lx / 2, ly - p - j * sh1, cs1, 10, htmlFactor);
            }

            // Corner pressures as P/A ± Mx·(ly/2)/(lx·ly³/12) ± My·(lx/2)/(ly·lx³/12), rounded to
            // 2 places. With P = 1100, lx = ly = 2, Mx = 100 and My = 0, P/A = 275 and the Mx term
            // is 75, so gf = gr = 350 and gc = gl = 200.
            gf = System.Math.Round((PuZ / (lx * ly)) + (MuZ * ly / 2.0) / (lx * System.Math.Pow(ly, 3) / 12.0) + (MuY * lx / 2.0) / (ly * System.Math.Pow(lx, 3) / 12.0), 2);
            gr = System.Math.Round((PuZ / (lx * ly)) + (MuZ * ly / 2.0) / (lx * System.Math.Pow(ly, 3) / 12.0) - (MuY * lx / 2.0) / (ly * System.Math.Pow(lx, 3) / 12.0), 2);
            gc = System.Math.Round((PuZ / (lx * ly)) - (MuZ * ly / 2.0) / (lx * System.Math.Pow(ly, 3) / 12.0) + (MuY * lx / 2.0) / (ly * System.Math.Pow(lx, 3) / 12.0), 2);
            gl = System.Math.Round((PuZ / (lx * ly)) - (MuZ * ly / 2.0) / (lx * System.Math.Pow(ly, 3) / 12.0) - (MuY * lx / 2.0) / (ly * System.Math.Pow(lx, 3) / 12.0), 2);
            // The same four pressures without rounding. xs, xu and add feed the unrounded moments
            // that drive the depth check, while gf, gr, gc and gl drive the drawings and the steel
            // moments.
            xs = (PuZ / (lx * ly)) + (MuZ * ly / 2.0) / (lx * System.Math.Pow(ly, 3) / 12.0) + (MuY * lx / 2.0) / (ly * System.Math.Pow(lx, 3) / 12.0);
            xu = (PuZ / (lx * ly)) + (MuZ * ly / 2.0) / (lx * System.Math.Pow(ly, 3) / 12.0) - (MuY * lx / 2.0) / (ly * System.Math.Pow(lx, 3) / 12.0);
            add = (PuZ / (lx * ly)) - (MuZ * ly / 2.0) / (lx * System.Math.Pow(ly, 3) / 12.0) + (MuY * lx / 2.0) / (ly * System.Math.Pow(lx, 3) / 12.0);
            ads = (PuZ / (lx * ly)) - (MuZ * ly / 2.0) / (lx * System.Math.Pow(ly, 3) / 12.0) - (MuY * lx / 2.0) / (ly * System.Math.Pow(lx, 3) / 12.0);

            if (IsWrite == true)
            {
                // Each string repeats its pressure formula with the numbers filled in, for the
                // report row beside the result.
                str1 = "=(" + System.Math.Round(PuZ, 2) + "/ (" + System.Math.Round(lx, 2) + "*" + System.Math.Round(ly, 2) + "))+(" + MuZ + "*" + System.Math.Round(ly, 2) + "/ 2.0)/(" + System.Math.Round(lx, 2) + "*" + System.Math.Round(ly, 2) + "&sup3;/12)+(" + MuY + "*" + System.Math.Round(lx, 2) + "/ 2.0) / (" + System.Math.Round(ly, 2) + "*" + System.Math.Round(lx, 2) + "&sup3; / 12.0)";

                str2 = "=(" + System.Math.Round(PuZ, 2) + "/ (" + System.Math.Round(lx, 2) + "*" + System.Math.Round(ly, 2) + "))+(" + MuZ + "*" + System.Math.Round(ly, 2) + "/ 2.0)/(" + System.Math.Round(lx, 2) + "*" + System.Math.Round(ly, 2) + "&sup3;/12)-(" + MuY + "*" + System.Math.Round(lx, 2) + "/ 2.0) / (" + System.Math.Round(ly, 2) + "*" + System.Math.Round(lx, 2) + "&sup3; / 12.0)";

                str3 = "=(" + System.Math.Round(PuZ, 2) + "/ (" + System.Math.Round(lx, 2) + "*" + System.Math.Round(ly, 2) + "))-(" + MuZ + "*" + System.Math.Round(ly, 2) + "/ 2.0)/(" + System.Math.Round(lx, 2) + "*" + System.Math.Round(ly, 2) + "&sup3;/12)+(" + MuY + "*" + System.Math.Round(lx, 2) + "/ 2.0) / (" + System.Math.Round(ly, 2) + "*" + System.Math.Round(lx, 2) + "&sup3; / 12.0)";

                str4 = "=(" + System.Math.Round(PuZ, 2) + "/ (" + System.Math.Round(lx, 2) + "*" + System.Math.Round(ly, 2) + "))-(" + MuZ + "*" + System.Math.Round(ly, 2) + "/ 2.0)/(" + System.Math.Round(lx, 2) + "*" + System.Math.Round(ly, 2) + "&sup3;/12)-(" + MuY + "*" + System.Math.Round(lx, 2) + "/ 2.0) / (" + System.Math.Round(ly, 2) + "*" + System.Math.Round(lx, 2) + "&sup3; / 12.0)";


                HTMLUtil.WriteHTMLHeaderRow("Earth pressure due to biaxial moments", "white");
                HTMLUtil.WriteHTMLRow("Biaxial Earth Pressure: Max", str1, "QmaxXY", Convert.ToString(gf), "kN/m&sup2;", "(Pg / (Lx * Ly)) + (Mx * Ly / 2) / (Lx * Ly&sup3; / 12) + (My * Lx / 2) / (Ly * Lx&sup3; / 12)");
                HTMLUtil.WriteHTMLRow("Biaxial Earth Pressure", str2, "QmaxX", Convert.ToString(gr), "kN/m&sup2;", "(Pg / (Lx * Ly)) + (Mx * Ly / 2) / (Lx * Ly&sup3; / 12) - (My * Lx / 2) / (Ly * Lx&sup3; / 12)");
                HTMLUtil.WriteHTMLRow("Biaxial Earth Pressure", str3, "QmaxY", Convert.ToString(gc), "kN/m&sup2;", "(Pg / (Lx * Ly)) - (Mx * Ly / 2) / (Lx * Ly&sup3; / 12) + (My * Lx / 2) / (Ly * Lx&sup3; / 12)");
                HTMLUtil.WriteHTMLRow("Biaxial Earth Pressure: Min", str4, "Qminn", Convert.ToString(gl), "kN/m&sup2;", "(Pg / (Lx * Ly)) - (Mx * Ly / 2) / (Lx * Ly&sup3; / 12) - (My * Lx / 2) / (Ly * Lx&sup3; / 12)");

                heading = "Pressure Diagram";
                // The pressure canvas is extra wide and tall to leave room for the offset pressure
                // outline.
                HTMLUtil.HTMLConvas(heading, lx * htmlFactor + 120, ly * htmlFactor + 75, "QmaxXY; QmaxX; QmaxY; Qminn", Convert.ToString(gf) + "; " + Convert.ToString(gr) + "; " + Convert.ToString(gc) + "; " + Convert.ToString(gl), "kN/m&sup2;", "Biaxial bending:(Pg / (Lx * Ly)) (+/-) (Mx * Ly / 2) / (Lx * Ly&sup3; / 12) (+/-) (My * Lx / 2) / (Ly * Lx&sup3; / 12)");
                HTMLUtil.HTMLRectangle(heading, lx * htmlFactor / 2 - cs1 * htmlFactor / 2, ly * htmlFactor / 2 - cs2 * htmlFactor / 2, cs1 * htmlFactor, cs2 * htmlFactor);
                HTMLUtil.HTMLLineOrds(heading, htmlFactor * lx / 2 + cs1 / 2, 0, htmlFactor * lx / 2 + cs1 / 2, htmlFactor * ly, 0.5, "#CC0000");
                HTMLUtil.HTMLLineOrds(heading, htmlFactor * 0, htmlFactor * (ly / 2 + cs2 / 2), htmlFactor * lx, htmlFactor * (ly / 2 + cs2 / 2), 0.5, "#CC0000");
                HTMLUtil.FootingPlansFromCentrePoint(heading, lx / 2, ly / 2, lx, ly, htmlFactor);

            }

            // Plan corners in drawing units, in order (0,0), (lx,0), (lx,ly), (0,ly). The pressure
            // outline below pairs them with gl, gc, gf and gr in that order.
            xy2[0] = 0;
            xy2[1] = 0;
            xy2[2] = lx * htmlFactor;
            xy2[3] = 0;
            xy2[4] = lx * htmlFactor;
            xy2[5] = ly * htmlFactor;
            xy2[6] = 0;
            xy2[7] = ly * htmlFactor;
            // Scales pressures so that gf is drawn as a 50-unit offset. With gf = 350, a corner at
            // 200 is shifted 200·50/350 ≈ 28.6 units.
            scaleFactor1 = 50.0 / gf;
            // Each corner is shifted by the same amount in x and in y, so the offset outline is a
            // skewed copy whose displacement shows the pressure at that corner.
            xy1[0] = xy2[0] + gl * scaleFactor1;
            xy1[1] = xy2[1] + gl * scaleFactor1;
            xy1[2] = xy2[2] + gc * scaleFactor1;
            xy1[3] = xy2[3] + gc * scaleFactor1;
            xy1[4] = xy2[4] + gf * scaleFactor1;
            xy1[5] = xy2[5] + gf * scaleFactor1;
            xy1[6] = xy2[6] + gr * scaleFactor1;
            xy1[7] = xy2[7] + gr * scaleFactor1;

            
            if (IsWrite == true)
            {
                HTMLUtil.HTMLPolyline2D(heading, xy1, true, 0.5, true, "yellow");
                // Steps by 2 over the four x,y pairs and joins each plan corner to its shifted
                // twin.
                for (i = 0; i <= 7; i += 2)
                {
                    xy[0] = xy2[i];
                    xy[1] = xy2[i + 1];
                    xy3[0] = xy1[i];
                    xy3[1] = xy1[i + 1];
                    HTMLUtil.HTMLLine(heading, xy, xy3);
                }
                HTMLUtil.HTMLText(heading, xy1[0], xy1[1] + 15, "Qminn", "#0000ff", "#0000ff");
                HTMLUtil.HTMLText(heading, xy1[2], xy1[3], "QmaxY", "#0000ff", "#0000ff");
                HTMLUtil.HTMLText(heading, xy1[4], xy1[5], "QmaxXY", "#0000ff", "#0000ff");
                HTMLUtil.HTMLText(heading, xy1[6], xy1[7], "QmaxX", "#0000ff", "#0000ff");
            }
            // Returns by ref the pressures q11 and q21 used for the strip beyond the XX column
            // face. The polyline below pairs q11 with the x = lx end, like gf, and q21 with the x
            // = 0 end, like gr.
            HTMLUtil.PressureDiagramXX(heading, lx, ly, cs1, cs2, scaleFactor1, htmlFactor, gf, gr, gc, gl, ref q11, ref q21, IsWrite);
            xy2[0] = 0;
            // The XX strip runs from the column face line y = ly/2 + cs2/2 to the far edge y = ly.
            xy2[1] = (ly / 2 + cs2 / 2) * htmlFactor;
            xy2[2] = lx * htmlFactor;
            xy2[3] = (ly / 2 + cs2 / 2) * htmlFactor;
            xy2[4] = lx * htmlFactor;
            xy2[5] = ly * htmlFactor;
            xy2[6] = 0;
            xy2[7] = ly * htmlFactor;
            xy1[0] = xy2[0] + q21 * scaleFactor1;
            xy1[1] = xy2[1] + q21 * scaleFactor1;
            xy1[2] = xy2[2] + q11 * scaleFactor1;
            xy1[3] = xy2[3] + q11 * scaleFactor1;
            xy1[4] = xy2[4] + gf * scaleFactor1;
            xy1[5] = xy2[5] + gf * scaleFactor1;
            xy1[6] = xy2[6] + gr * scaleFactor1;
            xy1[7] = xy2[7] + gr * scaleFactor1;

           
            if (IsWrite == true)
            {
                HTMLUtil.HTMLPolyline2D(heading, xy1, true, 0.5, true, "blue");
                for (i = 0; i <= 7; i += 2)
                {
                    xy[0] = xy2[i];
                    xy[1] = xy2[i + 1];
                    xy3[0] = xy1[i];
                    xy3[1] = xy1[i + 1];
                    HTMLUtil.HTMLLine(heading, xy, xy3);
                }
                HTMLUtil.HTMLText(heading, xy1[0], xy1[1], "q2", "#0000ff", "#0000ff");
                HTMLUtil.HTMLText(heading, xy1[2], xy1[3], "q1", "#0000ff", "#0000ff");
            }

            // This call takes no heading, unlike the XX one. It returns q31 and q41 for the strip
            // beyond the YY face x = lx/2 + cs1/2, which the outline below pairs with the y = ly
            // and y = 0 ends.
            HTMLUtil.PressureDiagramYY(lx, ly, cs1, cs2, scaleFactor1, htmlFactor, gf, gr, gc, gl, ref q31, ref q41, IsWrite);
            xy2[0] = (lx / 2 + cs1 / 2) * htmlFactor;
            xy2[1] = 0;
            xy2[2] = lx * htmlFactor;
            xy2[3] = 0;
            xy2[4] = lx * htmlFactor;
            xy2[5] = ly * htmlFactor;
            xy2[6] = (lx / 2 + cs1 / 2) * htmlFactor;
            xy2[7] = ly * htmlFactor;
            xy1[0] = xy2[0] + q41 * scaleFactor1;
            xy1[1] = xy2[1] + q41 * scaleFactor1;
            xy1[2] = xy2[2] + gc * scaleFactor1;
            xy1[3] = xy2[3] + gc * scaleFactor1;
            xy1[4] = xy2[4] + gf * scaleFactor1;
            xy1[5] = xy2[5] + gf * scaleFactor1;
            xy1[6] = xy2[6] + q31 * scaleFactor1;
            xy1[7] = xy2[7] + q31 * scaleFactor1;
            
            
            if (IsWrite == true)
            {
                HTMLUtil.HTMLPolyline2D(heading, xy1, true, 0.5, true, "magenta");
                for (i = 0; i <= 7; i += 2)
                {
                    xy[0] = xy2[i];
                    xy[1] = xy2[i + 1];
                    xy3[0] = xy1[i];
                    xy3[1] = xy1[i + 1];
                    HTMLUtil.HTMLLine(heading, xy, xy3);
                }
                HTMLUtil.HTMLText(heading, xy1[0], xy1[1], "q4", "#0000ff", "#0000ff");
                HTMLUtil.HTMLText(heading, xy1[6], xy1[7], "q3", "#0000ff", "#0000ff");
                HTMLUtil.WriteHTMLHeaderRow("Moment at column face XX", "blue");
            }
            // Plan area beyond the XX column face. With lx = ly = 2 and cs2 = 0.4 it is 2·0.8 =
            // 1.6 m².
            mfx = lx * (ly / 2 - cs2 / 2);
            // The force is the area times the mean of the strip's four corner pressures. With gf =
            // gr = 350 and q11 = q21 = 290 it is 1.6·320 = 512.
            mx = System.Math.Round(mfx * (gf + gr + q11 + q21) / 4, 3);
            // The lever arm is the trapezoid centroid term (2·gf + q11)/(gf + q11) times the
            // overhang over 3. With the numbers above it is 990/640·0.8/3 ≈ 0.4125, so qmaxx ≈
            // 211.2.
            momentx = System.Math.Round((2 * gf + q11) / (gf + q11) * (ly / 2 - cs2 / 2) / 3, 3);
            qmaxx = System.Math.Round(mx * momentx, 3);
            
            // The same moment rebuilt from unrounded xs and xu. Only this version and its YY twin
            // decide the moment for the depth check.
            af2x = mfx * (xs + xu + q11 + q21) / 4;
            qmaxxdef = (2 * xs + q11) / (xs + q11) * (ly / 2 - cs2 / 2) / 3;
            qmaxxx = af2x * qmaxxdef;
            
            if (IsWrite == true)
            {
                heading = "Stress area beyond the column face XX";
                HTMLUtil.WriteHTMLRow(heading, "=" + System.Math.Round(lx, 2) + "* (" + System.Math.Round(ly, 2) + "/2.0 - " + System.Math.Round(cs2, 2) + "/2.0)", "Axx", Convert.ToString(mfx), "Sqm", "Axx = Lx * (Ly/2.0 - Dy/2.0)");
                heading = "Force due to pressure XX";
                HTMLUtil.WriteHTMLRow(heading, "=" + System.Math.Round(mfx, 2) + "* (" + gf + "+" + gr + "+" + q11 + "+" + q21 + ") / 4", "Fxx", Convert.ToString(mx), "kN", "Axx * (QmaxXY + QmaxX + q1 + q2) /4.0");
                heading = "Lever Arm from the column face XX";
                HTMLUtil.WriteHTMLRow(heading, "=(2*QmaxXY+" + q11 + ")/(" + gf + "+" + q11 + ")*((" + System.Math.Round(ly, 2) + "/2.0-Dy/2.0)) /3.0", "CgXX", Convert.ToString(momentx), "m", "CgXX = Lx * (Ly/2.0 - Dy/2.0)");
                heading = "Max Force * Distance";
                HTMLUtil.WriteHTMLRow(heading, "=" + mx + "*" + momentx, "Mxx", Convert.ToString(qmaxx), "kN-M", "Mxx = Force * CgXX (Lever Arm)");
                heading = "Factored Moment ";
                HTMLUtil.WriteHTMLRow(heading, "= " + gF + "*" + qmaxx, "Mxx", Convert.ToString(System.Math.Round(gF * qmaxx, 2)), "kN-m", "Mxx = gf* Mxx");

                HTMLUtil.WriteHTMLHeaderRow("Moment at column face YY", "blue");
            }
            // The YY counterpart uses the overhang lx/2 − cs1/2 across the full ly, with gf, gc,
            // q31 and q41 as the strip corners.
            mfy = System.Math.Round(ly * (lx / 2 - cs1 / 2), 3);
            my = System.Math.Round(mfy * (gf + gc + q31 + q41) / 4, 3);
            momenty = System.Math.Round((2 * gf + q31) / (gf + q31) * (lx / 2 - cs1 / 2) / 3, 3);
            qmaxyy = System.Math.Round(my * momenty, 3);
            // Unrounded YY moment from xs and add. It is compared with qmaxxx below.
            af2y = mfy * (xs + add + q31 + q41) / 4;
            qmaxydef = (2 * xs + q31) / (xs + q31) * (lx / 2 - cs1 / 2) / 3;
            qmaxyy1 = af2y * qmaxydef;
            if (IsWrite == true)
            {
                heading = "Stress area beyond the column face YY";
                HTMLUtil.WriteHTMLRow(heading, "=" + System.Math.Round(ly, 2) + "* (" + System.Math.Round(lx, 2) + "/2.0 - " + System.Math.Round(cs1, 2) + "/2.0)", "Ayy", Convert.ToString(mfy), "Sqm", "Ayy = Ly * (Lx/2.0 - Dx/2.0)");
                heading = "Force due to pressure YY";
                HTMLUtil.WriteHTMLRow(heading, "=" + mfy + "* (" + gf + "+" + gc + "+" + q31 + "+" + q41 + ") / 4", "Fyy", Convert.ToString(my), "kN", "Fxx * (QmaxXY + Qmaxy + q3 + q4) / 4");
                heading = "Lever Arm from the column face YY";
                HTMLUtil.WriteHTMLRow(heading, "=(2*" + gf + "+" + q31 + ")/(" + gf + "+" + q31 + ")*((" + System.Math.Round(lx, 2) + "/2.0-" + cs1 + "/2.0))/3.0", "CgYY", Convert.ToString(momenty), "m", "CgYY = Ly * (Lx/2.0 -Dx/2.0)");
                heading = "Max Force * Distance";
                HTMLUtil.WriteHTMLRow(heading, "=" + my + "*" + momenty, "Myy", Convert.ToString(qmaxyy), "kN-M", "Myy = Force * CgYY (Lever Arm)");
                heading = "Factored Moment ";
                HTMLUtil.WriteHTMLRow(heading, "= " + gF + "*" + qmaxyy, "Myy", Convert.ToString(System.Math.Round(gF * qmaxyy, 2)), "kN-m", "Myy = gf* Myy");
 
                HTMLUtil.WriteHTMLHeaderRow("CHECK for Min Eff DEPTH", "blue");
            }
            // gF is the load factor read from the settings, applied once to the larger unrounded
            // face moment.
            q1Pos = gF;
            if (qmaxxx > qmaxyy1) qmaxxy = qmaxxx; else qmaxxy = qmaxyy1;
            forcex = q1Pos * qmaxxy;
            if (IsWrite == true)
            {
                heading = "Maximum of Factored Moments";
                // The value shown is forcex, which is gF times the larger of the two unrounded
                // moments.
                HTMLUtil.WriteHTMLRow(heading, "= Max(" + gF + "*" + qmaxx + ",1.5*" + qmaxyy + ")", "Mxy", Convert.ToString(forcex), "kN-m", "Max of Mxx + Myy");
            }

            beta = HTMLUtil.Kay(fy, msFs, emmu, YM, fck, msFc, 1000.0, (d * 1000), IsWrite);
            // The moment goes in N·mm (kN·m × 10⁶) on a 1000 mm strip, with the effective depth in
            // mm. The returned depth comes back in mm and is turned back into metres.
            deff = HTMLUtil.CheckForDepth(forcex * System.Math.Pow(10, 6), fy, msFs, emmu, YM, fck, msFc, 1000.0, ((p * 1000) - Cover * 1000 - (XbarDia * 1000/ 2)), IsWrite);
            deff = deff / 1000;
            
            if (IsWrite == true)
            {
                // This only reports. The required gross depth in the message is deff + XbarDia/2 +
                // Cover in mm, so deff = 0.46 with 12 mm bars and 50 mm cover gives 516. The
                // design continues with the same d.
                if (deff > d)
                {
                    HTMLUtil.WriteHTMLHeaderRow("DESIGN FAILED AS MINUMUM DEPTH CRITERIA DOES NOT MEET", "#FF0000");
                    PEWizard.wMsgBox("Minimum Depth required shall not be less than: " + System.Math.Round((deff + XbarDia / 2 + Cover) * 1000, 0) + " mm; You may redesign the footing accordingly");
                }
                else
                {
                    HTMLUtil.WriteHTMLHeaderBoldRow("DEPTH provided is adequate", "green");
                }

            }

            // Width of the design strip in mm, used both in the steel calls and in the steel
            // percentage.
            double UPSTest = 1000;
            if (IsWrite == true)
            {
                HTMLUtil.WriteHTMLHeaderRow("Steel along XX", "blue");
            }
            // XX steel for the factored rounded moment gF·qmaxx in N·mm, at the X-bar effective
            // depth in mm.
            ast = HTMLUtil.SteelAreaForGivenEmmuSinglyReinforced(b, qmaxx * gF * System.Math.Pow(10, 6), fy, msFs, YM, fck, msFc, UPSTest, (d * 1000), IsWrite);
            // Steel percentage of the 1000 mm strip. With 900 mm² and d = 0.444 m it is
            // 900/444000·100 ≈ 0.203.
            pt = System.Math.Round(ast / (UPSTest * d * 1000) * 100, 3);
            // The spacing is divided by 10, rounded to a whole number and multiplied by
            // LeastCount. With LeastCount 10, a returned 187 becomes 190.
            var xx1a = System.Math.Round(HTMLUtil.BarSpacingFromPt(pt, UPSTest, (d * 1000), XbarDia * 1000, IsWrite) / 10, 0) * LeastCount;
            if (IsWrite == true)
            {
                HTMLUtil.WriteHTMLHeaderRow("Steel along YY", "blue");
            }
            // The YY layer is designed one X-bar diameter shallower, since it sits above the X
            // bars.
            astl = HTMLUtil.SteelAreaForGivenEmmuSinglyReinforced(b, qmaxyy * gF * System.Math.Pow(10, 6), fy, msFs, YM, fck, msFc, UPSTest, ((d - XbarDia) * 1000), IsWrite);
            pt = System.Math.Round(astl / (UPSTest * d * 1000) * 100, 3);
            var xx2a = System.Math.Round(HTMLUtil.BarSpacingFromPt(pt, UPSTest, ((d - XbarDia) * 1000), YbarDia * 1000, IsWrite) / 10, 0) * LeastCount;

            // The returned strings are fixed here. The revised depth, steel and spacings found in
            // the IsWrite block below do not change them.
            FootingsPass[0] = XbarDia.ToString();
            FootingsPass[1] = YbarDia.ToString();
            FootingsPass[2] = lx.ToString();
            FootingsPass[3] = ly.ToString();
            FootingsPass[4] = ast.ToString();
            FootingsPass[5] = astl.ToString();
            FootingsPass[6] = xx1a.ToString();
            FootingsPass[7] = xx2a.ToString();
            FootingsPass[8] = qs.ToString();

            if (IsWrite == true)
            {
                // The shear drawings use 30 units per metre so that two plans fit side by side.
                htmlFactor = 30;
                // Distance from the XX critical section, d beyond the column face, to the footing
                // edge. With ly = 2, cs2 = 0.4 and d = 0.444 it is 0.356.
                csx = ly - (ly / 2 + cs2 / 2 + d);
                // Pressures at that section, interpolated along ly between the low and high edges.
                // With gc = 200, gf = 350 and csx = 0.356, q11 = 200 + 0.822·150 ≈ 323.3.
                q11 = System.Math.Round(gc + (ly - csx) / ly * (gf - gc), 2);
                q21 = System.Math.Round(gl + (ly - csx) / ly * (gr - gl), 2);
                // Factored shear is gF times the strip area beyond the section times its mean
                // pressure. With gF = 1.5 it is 1.5·0.356·2·336.65 ≈ 359.5 kN.
                PmPt = System.Math.Round(gF * csx * lx * ((gf + gr + q11 + q21) / 4), 2);

                // The YY critical section uses d − XbarDia, matching the shallower YY layer.
                csy = lx - (lx / 2 + cs1 / 2 + d - XbarDia);
                q31 = System.Math.Round(gr + (lx - csy) / lx * (gf - gr), 2);
                q41 = System.Math.Round(gl + (lx - csy) / lx * (gc - gl), 2);
                PmPm = System.Math.Round(gF * csy * ly * ((gf + gc + q31 + q41) / 4), 2);

                // q1 to q4 repeat the interpolation with unrounded corner pressures. Their shears,
                // vuxExact and vuyExact, set the stresses vwY and vwX used in the pass/fail tests.
                q1 = add + (ly - csx) / ly * (xs - add);
                q2 = ads + (ly - csx) / ly * (xu - ads);
                vuxExact = gF * csx * lx * ((gf + gr + q1 + q2) / 4);
                csyExact = lx - (lx / 2 + cs1 / 2 + d - XbarDia);
                q3 = xu + (lx - csy) / lx * (xs - xu);
                q4 = gl + (lx - csy) / lx * (add - ads);
                vuyExact = gF * csy * ly * ((xs + add + q3 + q4) / 4);

                heading = "Critical Section along XX ";
                HTMLUtil.WriteHTMLRow(heading, " = " + ly + "-(" + ly + " / 2 + " + cs2 + " / 2 + " + d + ")", "CSx", Convert.ToString(csx * 1000), " mm", "from face of column; Ly - (Ly / 2 + Dy / 2 + D):");
                heading = "Critical Section along YY";
                HTMLUtil.WriteHTMLRow(heading, "=" + lx + "-(" + lx + " / 2 + " + cs1 + " / 2 + " + d + "-" + XbarDia + ")", "CSy", Convert.ToString(csy * 1000), " mm", "from face of column; Lx - (Lx / 2 + Dx / 2 + D - X_bar)");
                heading = "Shear Force at Critical Section XX";
                str1 = "=" + gF + "*" + csx + "*" + lx + "* ((" + xs + "+" + xu + "+" + q1 + "+" + q2 + ") / 4)";
                str2 = "=" + gF + "*" + csy + "*" + ly + "* ((" + gf + "+" + gc + "+" + q31 + "+" + q41 + ") / 4)";
                HTMLUtil.WriteHTMLRow(heading, str1, "Vux", Convert.ToString(PmPt), "kN", "Vux = gf * CSx * Lx * ((QmaxXY + QmaxX + q1 + q2) / 4)", str2);
                heading = "Shear Force at Critical Section YY";
                HTMLUtil.WriteHTMLRow(heading, str2, "Vuy", Convert.ToString(PmPm), "kN", "Vuy = gf * CSy * Ly * ((QmaxXY + QmaxY + q3 + q4) / 4)");
                heading = "Shear Plan";
                HTMLUtil.HTMLConvas(heading, 2 * (lx * htmlFactor) + 50, ly * htmlFactor + 50, "q1; q2; q3; q4", Convert.ToString(q1) + "; " + Convert.ToString(q2) + "; " + Convert.ToString(q3) + "; " + Convert.ToString(q4), "kN", "q1 = " + add + "+ (((" + ly + "-" + csx + ") / " + ly + ") * (" + xs + "-" + add + ")); q2 = " + ads + "+ (((" + ly + "-" + csx + ") / " + ly + ") * (" + xu + "-" + ads + ")); q3 = " + xu + "+ (((" + lx + "-" + csyExact + ") / " + lx + ") * (" + xs + "-" + xu + ")); q4 = " + ads + "+ (((" + lx + "-" + csx + ") / " + lx + ") * (" + xu + "-" + ads + "))");
                // Two footing outlines are drawn 25 units apart: the left one for the XX section,
                // the right one for YY.
                xy2[0] = 0;
                xy2[1] = 0;
                xy2[2] = lx * htmlFactor;
                xy2[3] = 0;
                xy2[4] = lx * htmlFactor;
                xy2[5] = ly * htmlFactor;
                xy2[6] = 0;
                xy2[7] = ly * htmlFactor;
                HTMLUtil.HTMLPolyline2D(heading, xy2, true, 0.75, false, "");
                HTMLUtil.HTMLRectangle(heading, lx * htmlFactor / 2 - cs1 * htmlFactor / 2, ly * htmlFactor / 2 - cs2 * htmlFactor / 2, cs1 * htmlFactor, cs2 * htmlFactor);
                xy2[0] = lx * htmlFactor + 25;
                xy2[1] = 0;
                xy2[2] = 25 + 2 * lx * htmlFactor;
                xy2[3] = 0;
                xy2[4] = 25 + 2 * lx * htmlFactor;
                xy2[5] = ly * htmlFactor;
                xy2[6] = lx * htmlFactor + 25;
                xy2[7] = ly * htmlFactor;
                HTMLUtil.HTMLPolyline2D(heading, xy2, true, 0.75, false, "");
                HTMLUtil.HTMLRectangle(heading, 25 + lx * htmlFactor + lx * htmlFactor / 2 - cs1 * htmlFactor / 2, ly * htmlFactor / 2 - cs2 * htmlFactor / 2, cs1 * htmlFactor, cs2 * htmlFactor);
                // Shaded strip from the XX critical section to the far edge. Its top edge sits at
                // ly/2 + cs2/2 + d.
                xy2[0] = 0;
                xy2[1] = htmlFactor * (ly / 2 + cs2 / 2 + d);
                xy2[2] = htmlFactor * lx;
                xy2[3] = htmlFactor * (ly / 2 + cs2 / 2 + d);
                xy2[4] = lx * htmlFactor;
                xy2[5] = ly * htmlFactor;
                xy2[6] = 0;
                xy2[7] = ly * htmlFactor;
                HTMLUtil.HTMLPolyline2D(heading, xy2, true, 0.75, true, "#cccc00");
                // Shaded strip of width csy measured in from the right edge of the second outline.
                xy2[0] = 25 + 2 * lx * htmlFactor - csy * htmlFactor;
                xy2[1] = 0;
                xy2[2] = 25 + 2 * lx * htmlFactor;
                xy2[3] = 0;
                xy2[4] = 25 + 2 * lx * htmlFactor;
                xy2[5] = ly * htmlFactor;
                xy2[6] = xy2[0];
                xy2[7] = xy2[5];
                HTMLUtil.HTMLPolyline2D(heading, xy2, true, 0.75, true, "#cccc00");
                double wc = d;
                // Converts kN to N and m² to mm² to give N/mm². With 359.5 kN, lx = 2 and d =
                // 0.444 it is about 0.405.
                vway = System.Math.Round(PmPt * System.Math.Pow(10, 3) / (lx * wc * System.Math.Pow(10, 6)), 3);
                vwY = 0;
                // YY stress uses depth d − XbarDia. The two Exact stresses are what the later
                // pass/fail tests compare against v.
                vwX = vuyExact * System.Math.Pow(10, 3) / (ly * (wc - XbarDia) * System.Math.Pow(10, 6));
                vwY = vuxExact * System.Math.Pow(10, 3) / (lx * wc * System.Math.Pow(10, 6));
                heading = "Shear stress long span";
                HTMLUtil.WriteHTMLRow(heading, "=" + PmPt + "* 10&sup3; / (" + lx + "*" + wc + " * 10&sup6;)", "tvx", Convert.ToString(vway), "N/mm&sup2;", "Vux * 10&sup3; / (Lx * Dcs * 10&sup6;)");
                // From here on wc is the YY-layer depth. The XX retry loop below starts from this
                // reduced value.
                wc = wc - XbarDia;
                vby = System.Math.Round(vuyExact * System.Math.Pow(10, 3) / (ly * wc * System.Math.Pow(10, 6)), 3);
                heading = "Shear stress short span";
                HTMLUtil.WriteHTMLRow(heading, "=" + PmPm + "* 10&sup3; / (" + ly + "*" + wc + " * 10&sup6;)", "tvy", Convert.ToString(vby), "N/mm&sup2;", "Vuy * 10&sup3; / (Ly * Dcs * 10&sup6;)");
                // pt here is the percentage last assigned, the YY one from the first steel pass.
                // With fck = 25 and pt = 0.2, beta ≈ 14.514.
                beta = System.Math.Round(0.8 * fck / (6.89 * pt), 3);
                heading = "Beta Constant";
                HTMLUtil.WriteHTMLRow(heading, "= 0.8 * " + fck + "/ (6.89 * " + pt + ")", "beta", Convert.ToString(beta), "Constant", "8 * fck / (6.89 * pt)");
                // With beta ≈ 14.514 and fck = 25 this gives about 0.331 N/mm².
                v = 0.85 * System.Math.Sqrt(0.8 * fck) * (System.Math.Sqrt(1 + 5 * beta) - 1) / (6 * beta);
                heading = "Shear strength of concrete";
                HTMLUtil.WriteHTMLRow(heading, "=(0.85 * Math.Sqrtt(0.8 *" + fck + ")* (Math.Sqrtt(1 + 5 *" + Convert.ToString(beta) + ") - 1)) / (6 * " + beta + ")", "tc", Convert.ToString(System.Math.Round(v, 3)), "N/mm&sup2;", "0.85 * Math.Sqrtt(0.8 * fck * (Math.Sqrtt(1 + 5 * beta) - 1)) / (6 * beta)");
                if (v < vwY)
                {
                    HTMLUtil.WriteHTMLHeaderRow("Shear along XX Failed since tc < tvx", "red");
                    // Adds 25 mm per pass and recomputes the stress from PmPt until it drops below
                    // v. It ends only if v is positive, since the stress falls toward zero as wc
                    // grows.
                    while (vwY >= v)
                    {
                        wc = wc + 0.025;
                        vwY = PmPt * System.Math.Pow(10, 3) / (lx * wc * System.Math.Pow(10, 6));
                    }
                    // Gross depth from the deepened wc plus half an X bar and the cover.
                    p = wc + 0.5 * XbarDia + Cover;
                    HTMLUtil.WriteHTMLHeaderRow("With in crease in gross depth to: " + p + " Shear strength passes", "blue");
                    HTMLUtil.WriteHTMLHeaderRow("Increase the depth by 10 mm", "");
                    // Moves wc back to the YY-layer depth and recomputes vwX. This means the YY
                    // test below sees the deepened section.
                    wc = wc - XbarDia;

                    vby = System.Math.Round(PmPm * System.Math.Pow(10, 3) / (ly * wc * System.Math.Pow(10, 6)), 3);
                    vwX = PmPm * System.Math.Pow(10, 3) / (ly * wc * System.Math.Pow(10, 6));
                    str1 = "=" + PmPm + "* 10&sup3; / (" + ly + "*" + wc + " * 10&sup6;)";
                    HTMLUtil.WriteHTMLRow("Shear strength short span revised", str1, "tvy", Convert.ToString(vby), "N/mm&sup2;", "Vuy * 10&sup3; / (Ly * Dcs * 10&sup6;)");
                    HTMLUtil.WriteHTMLRow("Revised Gross Depth", "", "Dg", Convert.ToString(System.Math.Round(p * 10, 0) / 10), "mm", "");
                }
                else
                {
                    HTMLUtil.WriteHTMLHeaderRow("Shear along XX Pass", "blue");
                }
                if (v < vwX)
                {
                    HTMLUtil.WriteHTMLHeaderRow("Shear along YY Failed since tc < tvy", "red");
                    // Deepens the YY section in 25 mm steps until its stress falls below v.
                    while (vwX >= v)
                    {
                        wc = wc + 0.025;
                        vwX = PmPm * System.Math.Pow(10, 3) / (ly * wc * System.Math.Pow(10, 6));
                    }
                    // wc here is the YY-layer depth, one X bar below the X-bar centre, so
                    // 1.5·XbarDia plus cover restores the gross depth.
                    p = wc + 1.5 * XbarDia + Cover;
                    HTMLUtil.WriteHTMLHeaderRow("With increase in gross depth to: " + p + " Shear strength passes", "blue");
                    str1 = "=" + PmPm + "* 10&sup3; / (" + ly + "*" + wc + " * 10&sup6;)";
                    HTMLUtil.WriteHTMLRow("Shear stress short span revised", str1, "tvy", Convert.ToString(vby), "N/mm&sup2;", "Vuy * 10&sup3; / (Ly * Dcs * 10&sup6;)");
                    HTMLUtil.WriteHTMLRow("Revised Gross Depth", "", "Dg", Convert.ToString(System.Math.Round(p * 10, 0) / 10), "mm", "");
                }
                else
                {
                    HTMLUtil.WriteHTMLHeaderRow("Shear along YY Pass", "blue");
                }


                // The effective depth is rebuilt from p, which may have been raised by either
                // retry. The steel is then redesigned at that depth.
                d = p - XbarDia / 2 - Cover;
                HTMLUtil.WriteHTMLRow("Revised eff Depth", "", "D", Convert.ToString(d), "mm", "");
                HTMLUtil.WriteHTMLHeaderRow("Steel along XX", "blue");
                // From here d is in mm, as the steel and spacing calls expect.
                d *= 1000;
                ast = HTMLUtil.SteelAreaForGivenEmmuSinglyReinforced(b, qmaxx * gF * System.Math.Pow(10, 6), fy, msFs, YM, fck, msFc, 1000.0, d, IsWrite);
                pt = ast / (UPSTest * d) * 100;
                xx1a = HTMLUtil.BarSpacingFromPt(pt, 1000.0, d, XbarDia * 1000, IsWrite) / 10 * 10;
                HTMLUtil.WriteHTMLHeaderRow("Steel along YY", "blue");

                // The YY layer again sits one X-bar diameter shallower, so finalDepth keeps this
                // reduced mm value.
                d -= XbarDia * 1000;
                astl = HTMLUtil.SteelAreaForGivenEmmuSinglyReinforced(b, qmaxyy * gF * System.Math.Pow(10, 6), fy, msFs, YM, fck, msFc, 1000.0, d, IsWrite);
                pt = astl / (UPSTest * d) * 100;
                xx2a = HTMLUtil.BarSpacingFromPt(pt, 1000.0, d, YbarDia * 1000, IsWrite) / 10 * 10;

                finalDepth = d;
                // The column sizes are saved before the punching loop, which grows cs1 and cs2, so
                // the final drawing gets the true column.
                finalCs1 = cs1;
                finalCs2 = cs2;
                // The loop runs nr + 1 times, one check per step level, with the depth in metres
                // as the punching check takes it. k = 0 uses the full stepped depth, finalDepth +
                // nr·sh1, and each later k drops one step height. cs1 and cs2 accumulate, since
                // each pass adds k·so1 to the previous value.
                for (k = 0; k <= nr; k++)
                {
                    d = finalDepth / 1000 + (nr - k) * sh1;
                    // With cs1 = 0.4, so1 = 0.15 and nr = 2, the checks see 0.4, 0.55 and 0.85.
                    cs1 = cs1 + k * so1;
                    cs2 = cs2 + k * so1;
                    HTMLUtil.FootingPunchingShearChecks(htmlFactor, lx, ly, cs1, cs2, d, gf, gr, gc, gl, gF, vway, v, fck, k);
                }
                // Drawn with the unaltered column sizes and the final gross depth p.
                HTMLUtil.FootingFinalDrawing(htmlFactor, lx, ly, finalCs1, finalCs2, finalDepth, p, sh1, so1, nr, Cover, XbarDia, YbarDia, xx1a, xx2a);
            }
            // Returns the array filled before the report pass. It is the same result whether or
            // not IsWrite is set.
            string[] valuetoReturn = FootingsPass;
            return valuetoReturn;
        }

    }


}
