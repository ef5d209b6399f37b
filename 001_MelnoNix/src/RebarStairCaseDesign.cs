/*
 * Designs reinforced-concrete stair flights from a StairCase row and the first rows of the General
 * and StairCaseSpec option tables. From the row's line, levels and landing lengths it derives the
 * slope, the span and the uniform loads, then the factored moment, the required depth, the steel
 * and the main bar spacing. StairCaseDesign stores these results back into the row.
 * DesignStairCaseHTML and DesignStairCaseSlabHTML write them as HTML report rows through HTMLUtil;
 * both then lay the flight's analysis results as loads on a supporting beam and pass it to
 * RCDesignBeams.BeamDesign. The StairGeometry overloads build the flight outline, the steps and
 * the bar polylines, and send them to the AutoCAD model space, an HTML canvas or the bar-bending
 * schedule, depending on the report mode. Canvas drawing depends on GetStairCaseConvasScale
 * running first on the outline, because every later shape reuses the minimum x, maximum y and
 * scale it returns.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;
using GardeniaBeam.ReBarV831;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;

namespace MelnoNix
{
    public class RebarStairCaseDesign
    {
        /// <summary>
        /// Shared by all design calls on one instance. StairCaseDesign and DesignStairCaseHTML clear
        /// it before adding a flight's loads; DesignStairCaseSlabHTML appends them without clearing
        /// and clears it only before its supporting beam's loads.
        /// </summary>
        List<LoadorForce> lstLoadsAndForces = new List<LoadorForce>();
        /// <summary>
        /// _StairCaseBarDia and _StairCaseMainBarSpacing are static. The values set through
        /// StairCaseBarDia and StairCaseMainBarSpacing are therefore shared by every instance of
        /// this class and by every call in the process.
        /// </summary>
        static double _StairCaseBarDia;
        static double _StairCaseMainBarSpacing;
        /// <summary>
        /// Counts calls to DesignStairCaseBars across all instances. That method opens the
        /// 'Staircase Geometry' canvas only while this count is 0, so after the first call later
        /// bar shapes go onto the canvas already opened. No code in this class sets it back to 0.
        /// </summary>
        public static int CanvasCount = 0;
        public static double StairCaseBarDia
        {
            get { return _StairCaseBarDia; }
            set { _StairCaseBarDia = value; }
        }
        public static double StairCaseMainBarSpacing
        {
            get { return _StairCaseMainBarSpacing; }
            set { _StairCaseMainBarSpacing = value; }
        }

        #region Stair Case Design

        /// <summary>
        /// Computes the design values of one flight and stores them in drStair instead of writing
        /// report rows. Geometry comes from the row: its line, levels, landing lengths, step count,
        /// riser, tread and widths. Material and load settings come from the first General and
        /// StairCaseSpec option rows. Unlike DesignStairCaseHTML, the step count, riser and tread
        /// are taken as stored in the row, not derived. The empty catch swallows every exception,
        /// so on failure drStair keeps only the fields assigned before the line that threw.
        /// </summary>
        public void StairCaseDesign(BuildingDBase.StairCaseRow drStair)
        {
            try
            {
                // Rows[0] is read directly. With an empty General or StairCaseSpec table the
                // indexer throws, and the catch ends the method before drStair is changed.
                DBOptions.GeneralRow drGeneral = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];
                DBOptions.StairCaseSpecRow drSCSpec = (DBOptions.StairCaseSpecRow)ProESTMDI.ME.dsReBarOptions.StairCaseSpec.Rows[0];
                double[] FlightStartPoint = new double[] { 0, 0, 0 },
                FlightEndPoint = new double[] { 0, 0, 0 };
                double StrStartLevel = 0,
                StrEndLevel = 0,
                FlightHoriBeforeRise = 0,
                FlightRise = 0,
                NoofSteps = 0,
                RiserSize = 0,
                TreadSize = 0,
                BeamWinLength = 0,
                BeamWoutLength = 0,
                SaRadians = 0,
                WidthSteps = 0,
                WidthFlight = 0,
                DampCoeff = 0,
                FinishesLoad = 0,
                LiveLoad = 0,
                MainBarDia = 0,
                DistBarDia = 0,
                DistBarSpacing = 0,
                StartingSupportBeamWidth = 0,
                bOb = 0,
                GradeSteel = 0,
                MSFS = 0,
                MSFC = 0,
                YM = 0,
                FiftyFiveRootFck = 0,
                GradeConc = 0,
                EffDPrvd = 0,
                qw2 = 0,
                qwTotal = 0,
                Wdef = 0,
                B = 0,
                amuk1 = 0,
                EffSpanFinal = 0;

                // The levels LF and LT are written into the z of both points. GetDistTwoPs reads
                // only x and y, so the horizontal run FlightHoriBeforeRise does not depend on
                // these levels.
                FlightStartPoint = drStair.LINERow.StartPoint;
                FlightEndPoint = drStair.LINERow.EndPoint;
                StrStartLevel = drStair.LF;
                StrEndLevel = drStair.LT;
                FlightStartPoint[2] = StrStartLevel;
                FlightEndPoint[2] = StrEndLevel;
                BeamWinLength = drStair.LW;
                BeamWoutLength = drStair.FW;
                FlightHoriBeforeRise = GetDistTwoPs(FlightStartPoint, FlightEndPoint);
                // The rise is signed. A flight whose LT is below LF gives a negative rise and
                // therefore a negative slope angle in the next steps.
                FlightRise = StrEndLevel - StrStartLevel;
                NoofSteps = drStair.NoOfSteps;
                RiserSize = drStair.R;
                TreadSize = drStair.T;
                // Worked case: a rise of 1.5 m over a 3.0 m run gives Atan(0.5) ≈ 0.4636 rad, so
                // Cos ≈ 0.894. A zero run makes the ratio infinite and the angle ±π/2, or NaN if
                // the rise is also 0. The terms below that divide by the run then become infinite
                // or NaN.
                SaRadians = Math.Atan(FlightRise / FlightHoriBeforeRise);
                // The span analysed is both landing lengths plus the run, e.g. 1.2 + 3.0 + 1.0 =
                // 5.2 m. The three loads added later are laid over exactly this length.
                EffSpanFinal = BeamWinLength + FlightHoriBeforeRise + BeamWoutLength;
                WidthSteps = drStair.WSW;
                WidthFlight = drStair.WST;
                // The cover, the bar diameters, the distribution spacing and the support width are
                // divided by 1000. This matches the mm units the report prints for them, so the
                // geometry below works in metres.
                DampCoeff = drSCSpec.DC / 1000;
                FinishesLoad = drSCSpec.FinishesLoad;
                LiveLoad = drSCSpec.LiveLoad;
                MainBarDia = Convert.ToDouble(drSCSpec.MainBarDia) / 1000;
                DistBarDia = Convert.ToDouble(drSCSpec.DistBarDia) / 1000;
                DistBarSpacing = drSCSpec.DistBarSpacing / 1000;
                StartingSupportBeamWidth = drSCSpec.StartingSupportBeamWidth / 1000;
                GradeConc = drGeneral.GrdConc;
                GradeSteel = drGeneral.GrdSteel;
                MSFS = drGeneral.MSFS;
                MSFC = drGeneral.MSFC;
                YM = drGeneral.YM;
                // The factor is 5000 × √fck, e.g. fck 25 gives 25000. DesignStairCaseHTML prints
                // the same value in the row labelled Ec, while DesignStairCaseSlabHTML takes the
                // multiplier from General.YMConcrete.
                FiftyFiveRootFck = 5000 * Math.Sqrt(GradeConc);
                bOb = drGeneral.Density;

                // The effective depth in metres is the thickness less the cover less half the main
                // bar. Worked case: 0.150 − 0.020 − 0.012 / 2 = 0.124 m. The checks below use it
                // as 124 mm.
                EffDPrvd = (WidthFlight - DampCoeff - MainBarDia / 2);
                // B is a 1000 mm strip. The row stores it as 1 m, while the design helpers take it
                // in mm.
                B = 1000;
                drStair.EffDPrvd = EffDPrvd;
                // Self weight per square metre of plan: the slab thickness is divided by Cos of
                // the slope to give its vertical thickness. Worked case: 0.15 / 0.894 ≈ 0.168 m,
                // and × 25 ≈ 4.19.
                drStair.Swt = WidthFlight / Math.Cos(SaRadians) * bOb;
                // Steps weight: each step is a triangle of R × T / 2, and the total for N steps
                // times the unit weight is spread over the horizontal run. Worked case: 10 × 0.15
                // × 0.30 / 2 = 0.225, × 25 = 5.625, / 3.0 = 1.875.
                drStair.StepsWt = NoofSteps * RiserSize * TreadSize / 2 * bOb / FlightHoriBeforeRise;
                // Finishes and live load are stored as the spec gives them; they enter qwTotal and
                // qw2 unchanged below.
                drStair.FLoad = FinishesLoad;
                drStair.LLoad = LiveLoad;
                drStair.B = B / 1000;
                drStair.EffSpan = EffSpanFinal;

                // The flight's load per metre is the self weight and the steps weight just stored,
                // plus finishes and live load, rounded to 3 decimals. Worked case: 4.193 + 1.875 +
                // 1 + 3 = 10.068.
                qwTotal = Math.Round((WidthFlight / Math.Cos(SaRadians)) * bOb + NoofSteps * RiserSize * TreadSize / 2 * bOb / FlightHoriBeforeRise + FinishesLoad + LiveLoad, 3);
                // The factored moment of a uniformly loaded simple span is MSFC × q × L² / 8.
                // Worked case: 1.5 × 10.068 × 5.2² / 8 ≈ 51.05. Where it is passed to the design
                // helpers it is multiplied by 10^6; the report row calls this the conversion from
                // kN-m to N-mm.
                Wdef = MSFC * qwTotal * Math.Pow(EffSpanFinal, 2) / 8;
                // Finds the required effective depth from the factored moment. The provided depth
                // is passed in mm, rebuilt from WidthFlight, DampCoeff and MainBarDia; it equals
                // EffDPrvd × 1000. The final false is the flag that the HTML methods pass as true.
                drStair.EffDReq = HTMLUtil.CheckForDepth(Wdef * Math.Pow(10, 6), GradeSteel, MSFS, FiftyFiveRootFck, YM, GradeConc, MSFC, B, (WidthFlight * 1000 - DampCoeff * 1000 - MainBarDia * 1000 / 2), false);
                // Gets the minimum steel percentage for the 1000 mm strip at the provided depth in
                // mm.
                drStair.pt = HTMLUtil.ptMin(GradeSteel, B, (EffDPrvd * 1000));
                drStair.Ast = HTMLUtil.SteelAreaForGivenEmmuSinglyReinforced(amuk1, Wdef * Math.Pow(10, 6), GradeSteel, MSFS, YM, GradeConc, MSFC, 1000, (EffDPrvd * 1000), false);
                // The spacing helper takes a steel percentage, Ast × 100 / (B × d). Worked case:
                // 500 mm² over 1000 × 124 mm gives 0.403 %. The result, in mm like its inputs, is
                // divided by 1000, so the row holds metres, whereas DesignStairCaseHTML keeps its
                // MainSpac in mm.
                drStair.MainSpac = HTMLUtil.BarSpacingFromPt(drStair.Ast * 100 / (B * EffDPrvd * 1000), B, (EffDPrvd * 1000), (MainBarDia * 1000), false) / 1000;
                // The distribution spacing is the spec value in metres. No design step derives it.
                drStair.DistSpac = DistBarSpacing;

                // The landing load is the slab thickness with no slope factor and no steps, plus
                // finishes and live load. Worked case: 0.15 × 25 + 1 + 3 = 7.75.
                qw2 = Math.Round((WidthFlight) * bOb + FinishesLoad + LiveLoad, 3);
                // 6·Atan(1) is 3π/2, or 270°. This class turns the angle into a signed shear with
                // Math.Sin, which is −1 there. The three loads cover 0..EffSpanFinal with no gap.
                // An earlier flight's loads are cleared first, so only this flight's are analysed.
                lstLoadsAndForces.Clear();
                // In this method the flight load starts at BeamWoutLength. The first landing load
                // covers 0 to BeamWoutLength, and the last runs from the end of the flight for
                // BeamWinLength. Worked case with FW 1.0, run 3.0 and LW 1.2: the ranges are
                // 1.0–4.0, 0–1.0 and 4.0–5.2.
                lstLoadsAndForces.Add(new LoadorForce(qwTotal, BeamWoutLength, FlightHoriBeforeRise, LoadorForce.Nature.Load,
                                                  LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)),
                                                  LoadorForce.Variation.None, .5));
                lstLoadsAndForces.Add(new LoadorForce(qw2, 0, BeamWoutLength, LoadorForce.Nature.Load,
                                                  LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)),
                                                  LoadorForce.Variation.None, .5));
                lstLoadsAndForces.Add(new LoadorForce(qw2, BeamWoutLength + FlightHoriBeforeRise, BeamWinLength, LoadorForce.Nature.Load,
                                                  LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)),
                                                  LoadorForce.Variation.None, 0.5));

                // Both ends are pinned. The ints are cast back to the enum in the call, so they
                // carry the same value as Support.Pinned.
                int FSupport = Convert.ToInt32(RebarBeamAnalysis.Support.Pinned);
                int LSupport = Convert.ToInt32(RebarBeamAnalysis.Support.Pinned);
                double cWidth = 250;
                // Runs the analysis over the full span with the three loads just listed, using the
                // overload that also takes drStair. The slab depth is passed in mm, and 250 is the
                // width argument.
                RebarBeamAnalysis.BeamAnalysis(EffSpanFinal, cWidth, WidthFlight * 1000, FiftyFiveRootFck, lstLoadsAndForces, (RebarBeamAnalysis.Support)FSupport, (RebarBeamAnalysis.Support)LSupport, false, drStair);

                drStair.MaxSF = .02;
            }
            catch
            {
            }
        }
        /// <summary>
        /// Designs one flight and writes the HTML report 'Stair Case Supporting Beams1'. Its
        /// sections are: geometry with the canvas drawn by StairGeometry, design parameters, input
        /// specifications, the three flight loads, the factored moment, the stress block, the depth
        /// check and the steel. If the depth check passes, the flight's analysis results become
        /// loads on a beam whose span is the flight span plus 0.3, which goes to
        /// RCDesignBeams.BeamDesign. Whether the check passes or fails, the file is closed and the
        /// user is asked whether to open it. IsLandingStart picks the orientation branch in
        /// StairGeometry.
        /// </summary>
        public void DesignStairCaseHTML(BuildingDBase.StairCaseRow drSC, AutoCADUtil.ReportMode reportMode, bool IsLandingStart)
        {
            try
            {
                DBOptions.GeneralRow drGeneral = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];
                DBOptions.StairCaseSpecRow drSCSpec = (DBOptions.StairCaseSpecRow)ProESTMDI.ME.dsReBarOptions.StairCaseSpec.Rows[0];
                double[] FlightStartPoint = new double[] { 0, 0, 0 },
                FlightEndPoint = new double[] { 0, 0, 0 };
                double StrStartLevel = 0,
                StrEndLevel = 0,
                FlightHoriBeforeRise = 0,
                FlightRise = 0,
                RiserSize = 0,
                TreadSize = 0,
                BeamWinLength = 0,
                BeamWoutLength = 0,
                SaRadians = 0,
                WidthSteps = 0,
                WidthFlight = 0,
                DampCoeff = 0,
                FinishesLoad = 0,
                LiveLoad = 0,
                MainBarDia = 0,
                DistBarDia = 0,
                DistBarSpacing = 0,
                StartingSupportBeamWidth = 0,
                bOb = 0,
                GradeSteel = 0,
                MSFS = 0,
                MSFC = 0,
                YM = 0,
                FiftyFiveRootFck = 0,
                GradeConc = 0,
                EffDPrvd = 0,
                qw1 = 0,
                qw2 = 0,
                qwTotal = 0,
                SFQw = 0,
                Wdef = 0,
                B = 0,
                DPrvd = 0,
                amuk1 = 0,
                EffSpanFinal = 0,
                Mu = 0,
                Ast = 0,
                pt = 0,
                MainSpac = 0,
                MaxSF = 0;
                double StepsByRiser = 0,
                StepsByTread = 0;
                int NoofSteps = 0;

                // As in StairCaseDesign, the levels go into the z of both points. The run is still
                // measured in plan, and StairGeometry receives these arrays with their levels set.
                FlightStartPoint = drSC.LINERow.StartPoint;
                FlightEndPoint = drSC.LINERow.EndPoint;
                StrStartLevel = drSC.LF;
                StrEndLevel = drSC.LT;
                FlightStartPoint[2] = StrStartLevel;
                FlightEndPoint[2] = StrEndLevel;
                BeamWinLength = drSC.LW;
                BeamWoutLength = drSC.FW;
                FlightHoriBeforeRise = GetDistTwoPs(FlightStartPoint, FlightEndPoint);
                FlightRise = StrEndLevel - StrStartLevel;
                // The step count is the smaller of the count allowed by the maximum riser and the
                // count allowed by the minimum tread. Convert.ToInt32 rounds to the nearest
                // integer, with halves going to the even one. Worked case: rise 1.5 / MaxRiser
                // 0.15 = 10 and run 3.0 / MinTread 0.25 = 12, so there are 10 steps. Math.Floor
                // leaves these whole values unchanged.
                StepsByRiser = Convert.ToInt32(FlightRise / drSCSpec.MaxRiser);
                StepsByTread = Convert.ToInt32(FlightHoriBeforeRise / drSCSpec.MinTread);
                NoofSteps = Convert.ToInt32(Math.Floor(StepsByRiser < StepsByTread ? StepsByRiser : StepsByTread));
                // The riser and tread share the rise and the run equally, e.g. 1.5 / 10 = 0.15 and
                // 3.0 / 10 = 0.30. A step count of 0 gives infinite or NaN sizes, and those reach
                // the report rows.
                RiserSize = FlightRise / NoofSteps;
                TreadSize = FlightHoriBeforeRise / NoofSteps;
                SaRadians = Math.Atan(FlightRise / FlightHoriBeforeRise);
                EffSpanFinal = BeamWinLength + FlightHoriBeforeRise + BeamWoutLength;
                WidthSteps = drSC.WSW;
                WidthFlight = drSC.WST;
                DampCoeff = drSCSpec.DC / 1000;
                FinishesLoad = drSCSpec.FinishesLoad;
                LiveLoad = drSCSpec.LiveLoad;
                MainBarDia = Convert.ToDouble(drSCSpec.MainBarDia) / 1000;
                DistBarDia = Convert.ToDouble(drSCSpec.DistBarDia) / 1000;
                DistBarSpacing = drSCSpec.DistBarSpacing / 1000;
                StartingSupportBeamWidth = drSCSpec.StartingSupportBeamWidth / 1000;
                // If the row cannot return MainSpac, MainSpac stays 0. StairGeometry below
                // receives this stored value, not the spacing this method computes later.
                try { MainSpac = drSC.MainSpac; }
                catch { }

                GradeConc = drGeneral.GrdConc;
                GradeSteel = drGeneral.GrdSteel;
                MSFS = drGeneral.MSFS;
                MSFC = drGeneral.MSFC;
                YM = drGeneral.YM;
                FiftyFiveRootFck = 5000 * Math.Sqrt(GradeConc);
                bOb = drGeneral.Density;
                EffDPrvd = (WidthFlight - DampCoeff - MainBarDia / 2);
                B = 1000;

                // This is the name without extension. The same string builds the path of the file
                // offered for opening: BBSFilesFolderPath + name + '.html'. The report rows and
                // canvases that follow are written between this open and HTMLFileClose.
                string htmlfile = "Stair Case Supporting Beams1";
                HTMLUtil.HTMLFileOpenToWriteForDesigns(htmlfile, HTMLUtil.FCBSType.StairCase);

                HTMLUtil.WriteHTMLHeaderRow("", "");
                HTMLUtil.WriteHTMLHeaderBoldRow("GEOMETRY", "blue");
                // Lengths are written in metres as computed. Riser and tread are first rounded to
                // 3 decimals and then shown × 1000 as mm, e.g. 0.15 → 150.
                HTMLUtil.WriteHTMLRow("Flight Span", "Start Landing", "L1", Convert.ToString(BeamWinLength), "m", "");
                HTMLUtil.WriteHTMLRow("", "Steps Span", "L2", Convert.ToString(FlightHoriBeforeRise), "m", "");
                HTMLUtil.WriteHTMLRow("", "End Landing", "L3", Convert.ToString(BeamWoutLength), "m", "");
                HTMLUtil.WriteHTMLRow("", "Number of Steps", "Nr", Convert.ToString(NoofSteps), "n", "");
                HTMLUtil.WriteHTMLRow("", "Riser ", "R", Convert.ToString(Math.Round(RiserSize, 3) * 1000), "mm", "");
                HTMLUtil.WriteHTMLRow("", "T ", "T", Convert.ToString(Math.Round(TreadSize, 3) * 1000), "mm", "");
                // The total span row repeats EffSpanFinal, with the formula text L1 + L2 + L3
                // built from the three lengths written just above.
                HTMLUtil.WriteHTMLRow("Total Design Flight Span", "", "L", Convert.ToString(EffSpanFinal), "m", "L=L1+L2+L3");
                HTMLUtil.WriteHTMLRow("Flight Width", "", "Fw", Convert.ToString(WidthSteps), " m", "");
                HTMLUtil.WriteHTMLRow("Flight Height Gained", "", "Fh", Convert.ToString(FlightRise), " m", "");
                // The slope is recomputed here instead of reusing SaRadians. The value is the
                // same, rounded to 4 places for display.
                HTMLUtil.WriteHTMLRow("Steps Slope", "=ATAN(" + FlightRise + "/" + FlightHoriBeforeRise + ")", "Sa", Convert.ToString(Math.Round(Math.Atan(FlightRise / FlightHoriBeforeRise), 4)), "Radians", "ATAN(Fh/L2)");
                HTMLUtil.WriteHTMLHeaderRow(" ", "");
                // Draws the geometry canvas and the bar profiles. This overload receives the row,
                // the MainSpac read from the row and IsLandingStart, none of which the shorter
                // overload takes.
                StairGeometry(FlightStartPoint, FlightEndPoint, StrStartLevel, StrEndLevel, NoofSteps, WidthFlight, WidthSteps, BeamWinLength, BeamWoutLength, DampCoeff, DistBarSpacing, DistBarDia, StartingSupportBeamWidth, EffSpanFinal, drSC, MainSpac, IsLandingStart, reportMode);
                HTMLUtil.WriteHTMLHeaderBoldRow("Design Parameters", "blue");
                HTMLUtil.WriteHTMLRow("Partiall Safety Factor for Loads", "Limit State of Collapse (DL+LL)", "gl", Convert.ToString(MSFC), "Constant", "Cl.36.4.1 of IS 456-2000");
                HTMLUtil.WriteHTMLRow("Partiall Safety Factor for Steel", "", "gs", Convert.ToString(MSFS), "Constant", "Cl.36.4.1 of IS 456-2000");
                HTMLUtil.WriteHTMLRow("Partiall Safety Factor for Concrete", "", "gc", Convert.ToString(MSFC), "Constant", "Cl.36.4.1 of IS 456-2000");
                HTMLUtil.WriteHTMLRow("Elasticity of Steel", "", "Es", Convert.ToString(YM), "N/mm^2", "Cl 5.6.3 of IS 456-2000");
                HTMLUtil.WriteHTMLRow("Elasticity of Concrete", "", "Ec", Convert.ToString(FiftyFiveRootFck), "N/mm^2", "Cl 6.2.3.1 of IS 456-2000");
                HTMLUtil.WriteHTMLRow("Strength of Concrete", "", "fck", Convert.ToString(GradeConc), "N/mm^2", "");
                HTMLUtil.WriteHTMLRow("Strength of Steel", "", "fy", Convert.ToString(GradeSteel), "N/mm^2", "");
                HTMLUtil.WriteHTMLRow("Weight of Concrete", "", "wc", Convert.ToString(bOb), " kN/Cum", "");

                HTMLUtil.WriteHTMLHeaderRow(" ", "");
                HTMLUtil.WriteHTMLHeaderRow(" ", "");
                HTMLUtil.WriteHTMLHeaderBoldRow("INPUT SPECIFICATIONS", "blue");
                // Cover and bar diameter are printed × 1000, so these rows show millimetres while
                // the values used in the formulas are metres.
                HTMLUtil.WriteHTMLRow("Clear Cover to Rebars", "", "dc", Convert.ToString(DampCoeff * 1000), " mm", "");
                HTMLUtil.WriteHTMLRow("Main Bar Dia", "", "db", Convert.ToString(MainBarDia * 1000), " mm", "");
                HTMLUtil.WriteHTMLRow("Slab Breadth Considered", "", "B", Convert.ToString(1000), "mm", "Assmed 1 m wide strip");
                HTMLUtil.WriteHTMLRow("Assumed Slab Thickness", "", "Dg", Convert.ToString(WidthFlight * 1000), "mm", "");
                // The formula column is text built from the same numbers as EffDPrvd, e.g.
                // '=150-20-12/2' next to 124.
                HTMLUtil.WriteHTMLRow("Effective Depth", "=" + WidthFlight * 1000 + "-" + DampCoeff * 1000 + "-" + MainBarDia * 1000 + "/" + 2, "D", Convert.ToString(EffDPrvd * 1000), " mm", "");
                HTMLUtil.WriteHTMLHeaderRow(" ", "");

                HTMLUtil.WriteHTMLHeaderBoldRow("DESIGN LOAD & MOMENTS", "blue ");

                qw1 = 0; qw2 = 0;
                HTMLUtil.WriteHTMLRow("Floor Finishes", "", "", Convert.ToString(FinishesLoad), " kN/Sqm", "IS 875");
                HTMLUtil.WriteHTMLRow("Live Load", "", "", Convert.ToString(LiveLoad), " kN/Sqm", "IS 875");

                // qw1 and qw2 are the same self weight and steps weight that StairCaseDesign
                // stores in Swt and StepsWt. Here their formulas are written as text, and the
                // values are rounded to 3 decimals only for display.
                qw1 = WidthFlight / Math.Cos(SaRadians) * bOb;
                HTMLUtil.WriteHTMLRow("Total Self Weight", "=" + Convert.ToString(WidthFlight) + "/Cos(" + Convert.ToString(Math.Round(SaRadians, 4)) + ")*" + Convert.ToString(bOb), "ws1", Convert.ToString(Math.Round(qw1, 3)), "kN/m", "");


                qw2 = (NoofSteps * RiserSize * TreadSize) / 2 * bOb / FlightHoriBeforeRise;
                HTMLUtil.WriteHTMLRow("Total Steps Weight", "=" + NoofSteps + "*" + Convert.ToString(Math.Round((RiserSize), 3)) + "*" + Convert.ToString(Math.Round((TreadSize), 3)) + "/" + 2 + "*" + bOb + "/" + Convert.ToString(FlightHoriBeforeRise), "ws2", Convert.ToString(Math.Round((qw2), 3)), " kN/m", " ");

                // qwTotal is rounded before it enters the moment. SFQw is the landing load, with
                // no slope factor and no steps.
                qwTotal = Math.Round(qw1 + qw2 + FinishesLoad + LiveLoad, 3);
                SFQw = 0;
                SFQw = Math.Round((WidthFlight) * bOb + FinishesLoad + LiveLoad, 3);

                // ExLoad mirrors the list. AddLoad writes each load's seven values into row LoadID
                // of this 3 × 7 table and writes that load's report rows, and the matching
                // LoadorForce goes into lstLoadsAndForces. IDs 0, 1 and 2 fill the three rows.
                double[,] ExLoad = null;
                ExLoad = new double[3, 7];
                int LoadID = 0;
                lstLoadsAndForces.Clear();
                // The load layout in this report is: the flight load from BeamWinLength over the
                // run; the start landing from 0 to BeamWinLength; the end landing from the end of
                // the flight for BeamWoutLength. Worked case with LW 1.2, run 3.0 and FW 1.0:
                // 1.2–4.2, 0–1.2 and 4.2–5.2.
                AddLoad(qwTotal, BeamWinLength, FlightHoriBeforeRise, LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)), LoadorForce.Variation.None, 0, LoadID, ref ExLoad);
                lstLoadsAndForces.Add(new LoadorForce(qwTotal, BeamWinLength, FlightHoriBeforeRise, LoadorForce.Nature.Load,
                                                         LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)),
                                                         LoadorForce.Variation.None, .5));

                LoadID += 1;
                AddLoad(SFQw, 0, BeamWinLength, LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)), LoadorForce.Variation.None, 0, LoadID, ref ExLoad);
                lstLoadsAndForces.Add(new LoadorForce(SFQw, 0, BeamWinLength, LoadorForce.Nature.Load,
                                                         LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)),
                                                         LoadorForce.Variation.None, .5));

                LoadID += 1;
                AddLoad(SFQw, BeamWinLength + FlightHoriBeforeRise, BeamWoutLength, LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)), LoadorForce.Variation.None, 0, LoadID, ref ExLoad);
                // LoadID becomes 3 here and is not used again before the reset further down.
                LoadID += 1;
                lstLoadsAndForces.Add(new LoadorForce(SFQw, BeamWinLength + FlightHoriBeforeRise, BeamWoutLength, LoadorForce.Nature.Load,
                                                         LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)),
                                                         LoadorForce.Variation.None, .5));

                int FSupport = Convert.ToInt32(RebarBeamAnalysis.Support.Pinned);
                int LSupport = Convert.ToInt32(RebarBeamAnalysis.Support.Pinned);
                // This overload returns the analysis results through MaxSF and Mu. They become the
                // magnitudes of the supporting beam's first two loads below, and FSupport and
                // LSupport are reused for that beam.
                RebarBeamAnalysis.BeamAnalysis(EffSpanFinal, B, WidthFlight * 1000, FiftyFiveRootFck, lstLoadsAndForces, (RebarBeamAnalysis.Support)FSupport, (RebarBeamAnalysis.Support)LSupport, ref MaxSF, ref Mu);

                // The report's factored moment is the closed-form WL²/8 value, not the Mu returned
                // by the analysis. The row labelled Mu shows Wdef × 10^6 rounded to whole N-mm,
                // e.g. 51.05 → 51050000.
                Wdef = MSFC * qwTotal * Math.Pow(EffSpanFinal, 2) / 8;
                HTMLUtil.WriteHTMLRow("Factored Moment", "=" + MSFC + "*" + Convert.ToString(Math.Round(qwTotal, 3)) + "*" + EffSpanFinal + "^" + 2 + "/" + 8, "Mu", Convert.ToString(Math.Round(Wdef * Math.Pow(10, 6), 0)), " N-mm", "WL^2/8 * Conversion to N-mm from KN-m");

                HTMLUtil.WriteHTMLHeaderBoldRow("STRESS BLOCK & MOMENT OF RESISTANCE", "blue");
                // Kay receives the strip width and the provided depth in mm, with the flag set to
                // true; its result goes into amuk1.
                amuk1 = HTMLUtil.Kay(GradeSteel, MSFS, FiftyFiveRootFck, YM, GradeConc, MSFC, B, EffDPrvd * 1000, true);
                HTMLUtil.WriteHTMLHeaderRow(" ", "");
                HTMLUtil.WriteHTMLHeaderBoldRow("MINIMUM EFFECTIVE DEPTH REQUIRED", "blue");
                // Compares the required depth with the provided depth, both in mm. The comparison
                // is strict, so a required depth equal to the provided one counts as a failure.
                // Worked case: 110 < 124 passes.
                DPrvd = HTMLUtil.CheckForDepth(Wdef * Math.Pow(10, 6), GradeSteel, MSFS, FiftyFiveRootFck, YM, GradeConc, MSFC, B, WidthFlight * 1000 - DampCoeff * 1000 - MainBarDia * 1000 / 2, true);
                if (DPrvd < (EffDPrvd * 1000)) { HTMLUtil.WriteHTMLHeaderBoldRow("DEPTH PROVIDED IS ADEQUATE", "blue"); }
                else
                {
                    // On failure the report ends here. The file is closed and the user may open
                    // it, but no steel, no spacing and no supporting-beam design follow.
                    HTMLUtil.WriteHTMLHeaderBoldRow("DESIGN FAILED AS MINUMUM DEPTH CRITERIA DOES NOT MEET", "#ff0000");
                    HTMLUtil.HTMLFileClose();
                    // The answer from cMsgBox decides whether Process.Start opens the written file
                    // with the program the system associates with .html files.
                    if (PEWizard.cMsgBox("File Created !" + Environment.NewLine + " Do you want to open?") == DialogResult.Yes)
                    {
                        Process.Start(HTMLUtil.BBSFilesFolderPath + htmlfile + ".html");
                    }
                    return;
                }
                // Steel is worked out only after a passing depth check. First comes the minimum
                // percentage pt, then the area for the factored moment in N-mm, then the main bar
                // spacing in mm from that area's percentage.
                pt = HTMLUtil.ptMin(GradeSteel, B, (EffDPrvd * 1000));
                Ast = HTMLUtil.SteelAreaForGivenEmmuSinglyReinforced(pt, Wdef * Math.Pow(10, 6), GradeSteel, MSFS, YM, GradeConc, MSFC, B, (EffDPrvd * 1000), true);

                MainSpac = HTMLUtil.BarSpacingFromPt(Ast * 100 / (B * EffDPrvd * 1000), B, (EffDPrvd * 1000), (MainBarDia * 1000), true);

                // Clearing drops the three flight loads, so the supporting beam is analysed with
                // its own loads only.
                lstLoadsAndForces.Clear();

                double[,] ULoad = null;
                ULoad = new double[3, 7];
                // The beam's loads are numbered afresh in their own three-row table.
                LoadID = 0;
                // The beam span is the flight's design span plus 0.3, e.g. 5.2 → 5.5 m.
                double ExQU101 = (EffSpanFinal + (double)0.3);
                // The supporting beam's loads, worked with ExQU101 5.5 and WidthSteps 1.2: MaxSF
                // over 0–1.2, Mu over 4.3–5.5, and 3.45 from 1.2 to the end at 5.5. The last range
                // also covers the second load's range.
                AddLoad(MaxSF, 0, WidthSteps, LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)), LoadorForce.Variation.None, 0, LoadID, ref ULoad);
                lstLoadsAndForces.Add(new LoadorForce(MaxSF, 0, WidthSteps, LoadorForce.Nature.Load,
                                                         LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)),
                                                         LoadorForce.Variation.None, .5));

                LoadID += 1;
                AddLoad(Mu, ExQU101 - WidthSteps, WidthSteps, LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)), LoadorForce.Variation.None, 0, LoadID, ref ULoad);
                lstLoadsAndForces.Add(new LoadorForce(Mu, ExQU101 - WidthSteps, WidthSteps, LoadorForce.Nature.Load,
                                                         LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)),
                                                         LoadorForce.Variation.None, .5));

                LoadID += 1;
                double dGavd = 3.45;
                AddLoad(dGavd, WidthSteps, ExQU101 - WidthSteps, LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)), LoadorForce.Variation.None, 0, LoadID, ref ULoad);
                lstLoadsAndForces.Add(new LoadorForce(dGavd, WidthSteps, ExQU101 - WidthSteps, LoadorForce.Nature.Load,
                                                         LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)),
                                                         LoadorForce.Variation.None, .5));

                LoadID += 1;
                // The source and target units are both metres; the call produces the Length value
                // that BeamDesign takes.
                GARDENIA.UnitSystems.Length DesignLength = GARDENIA.UnitSystems.ConvertLength(ExQU101, GARDENIA.UnitSystems.LengthUnits.m, GARDENIA.UnitSystems.LengthUnits.m);
                // The beam is pinned at both ends, using the support values set for the flight
                // analysis.
                RCDesignBeams.BeamDesign(DesignLength, lstLoadsAndForces, (RebarBeamAnalysis.Support)FSupport, (RebarBeamAnalysis.Support)LSupport);

                // Reached only when the depth check passed. The file is closed after the
                // supporting-beam design, so any rows written during that design fall inside it.
                HTMLUtil.HTMLFileClose();
                if (PEWizard.cMsgBox("File Created !" + Environment.NewLine + " Do you want to open?") == DialogResult.Yes)
                {
                    Process.Start(HTMLUtil.BBSFilesFolderPath + htmlfile + ".html");
                }
            }
            catch { }
        }
        /// <summary>
        /// Writes one section of a stair-slab report per call, chosen by SCType. All opens 'Stair
        /// Case1', and at the end of the same call closes it and offers to open it. Geometry,
        /// Design, Loads and FinalSteel each write their rows through HTMLUtil without opening a
        /// file. Every test uses ==, so a call runs only the block for its own value. The step
        /// count is fixed at 10. Whatever the section, the method then builds the supporting-beam
        /// loads and calls RCDesignBeams.BeamDesign, unless a FinalSteel depth check fails first.
        /// </summary>
        public void DesignStairCaseSlabHTML(BuildingDBase.StairCaseRow drSC,
                                            AutoCADUtil.ReportMode reportMode,
                                            AutoCADUtil.SCType SCType)
        {
            try
            {
                DBOptions.GeneralRow drGeneral = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];
                DBOptions.StairCaseSpecRow drSCSpec = (DBOptions.StairCaseSpecRow)ProESTMDI.ME.dsReBarOptions.StairCaseSpec.Rows[0];
                double[] FlightStartPoint = new double[] { 0, 0, 0 },
                FlightEndPoint = new double[] { 0, 0, 0 };
                double StrStartLevel = 0,
                StrEndLevel = 0,
                FlightHoriBeforeRise = 0,
                FlightRise = 0,
                RiserSize = 0,
                TreadSize = 0,
                BeamWinLength = 0,
                BeamWoutLength = 0,
                SaRadians = 0,
                WidthSteps = 0,
                WidthFlight = 0,
                DampCoeff = 0,
                FinishesLoad = 0,
                LiveLoad = 0,
                MainBarDia = 0,
                DistBarDia = 0,
                DistBarSpacing = 0,
                StartingSupportBeamWidth = 0,
                bOb = 0,
                GradeSteel = 0,
                MSFS = 0,
                MSFC = 0,
                YM = 0,
                FiftyFiveRootFck = 0,
                GradeConc = 0,
                EffDPrvd = 0,
                qw1 = 0,
                qw2 = 0,
                qwTotal = 0,
                SFQw = 0,
                Wdef = 0,
                B = 0,
                DPrvd = 0,
                amuk1 = 0,
                EffSpanFinal = 0,
                Mu = 0,
                Ast = 0,
                pt = 0,
                MainSpac = 0,
                MaxSF = 0;
                int NoofSteps = 0;

                FlightStartPoint = drSC.LINERow.StartPoint;
                FlightEndPoint = drSC.LINERow.EndPoint;
                StrStartLevel = drSC.LF;
                StrEndLevel = drSC.LT;
                FlightStartPoint[2] = StrStartLevel;
                FlightEndPoint[2] = StrEndLevel;
                BeamWinLength = drSC.LW;
                BeamWoutLength = drSC.FW;
                FlightHoriBeforeRise = GetDistTwoPs(FlightStartPoint, FlightEndPoint);
                FlightRise = StrEndLevel - StrStartLevel;
                // The step count is fixed here, so riser and tread come from dividing the rise and
                // the run by 10, e.g. 1.5 → 0.15 and 3.0 → 0.30. The spec's MaxRiser and MinTread
                // are not read.
                NoofSteps = 10;
                RiserSize = FlightRise / NoofSteps;
                TreadSize = FlightHoriBeforeRise / NoofSteps;
                SaRadians = Math.Atan(FlightRise / FlightHoriBeforeRise);
                EffSpanFinal = BeamWinLength + FlightHoriBeforeRise + BeamWoutLength;
                WidthSteps = drSC.WSW;
                WidthFlight = drSC.WST;
                DampCoeff = drSCSpec.DC / 1000;
                FinishesLoad = drSCSpec.FinishesLoad;
                LiveLoad = drSCSpec.LiveLoad;
                MainBarDia = Convert.ToDouble(drSCSpec.MainBarDia) / 1000;
                DistBarDia = Convert.ToDouble(drSCSpec.DistBarDia) / 1000;
                DistBarSpacing = drSCSpec.DistBarSpacing / 1000;
                StartingSupportBeamWidth = drSCSpec.StartingSupportBeamWidth / 1000;

                GradeConc = drGeneral.GrdConc;
                GradeSteel = drGeneral.GrdSteel;
                MSFS = drGeneral.MSFS;
                MSFC = drGeneral.MSFC;
                YM = drGeneral.YM;
                // The modulus factor comes from General.YMConcrete, not from the fixed 5000 that
                // the other two design methods use.
                FiftyFiveRootFck = drGeneral.YMConcrete * Math.Sqrt(GradeConc);
                // Unit weight for self-weight comes from General.Density.
                bOb = drGeneral.Density;
                EffDPrvd = (WidthFlight - DampCoeff - MainBarDia / 2);
                B = 1000;
                int LoadID = 0;
                int FSupport = 0, LSupport = 0;
                // htmlfile gets a name only in an All call; in every other call it stays empty.
                string htmlfile = "";
                // The open happens only in an All call. The section calls that follow on the same
                // instance rely on the file that call opened.
                if (SCType == MelnoNix.AutoCADUtil.SCType.All)
                {
                    htmlfile = "Stair Case1";
                    HTMLUtil.HTMLFileOpenToWriteForDesigns(htmlfile, HTMLUtil.FCBSType.StairCase);
                }
                // The geometry section matches DesignStairCaseHTML's, except that the total span
                // row has no formula text and the shorter StairGeometry overload draws the canvas.
                if (SCType == MelnoNix.AutoCADUtil.SCType.Geometry)
                {
                    HTMLUtil.WriteHTMLHeaderRow("", "");
                    HTMLUtil.WriteHTMLHeaderBoldRow("GEOMETRY", "blue");
                    HTMLUtil.WriteHTMLRow("Flight Span", "Start Landing", "L1", Convert.ToString(BeamWinLength), "m", "");
                    HTMLUtil.WriteHTMLRow("", "Steps Span", "L2", Convert.ToString(FlightHoriBeforeRise), "m", "");
                    HTMLUtil.WriteHTMLRow("", "End Landing", "L3", Convert.ToString(BeamWoutLength), "m", "");
                    HTMLUtil.WriteHTMLRow("", "Number of Steps", "Nr", Convert.ToString(NoofSteps), "n", "");
                    HTMLUtil.WriteHTMLRow("", "Riser ", "R", Convert.ToString(Math.Round(RiserSize, 3) * 1000), "mm", "");
                    HTMLUtil.WriteHTMLRow("", "T ", "T", Convert.ToString(Math.Round(TreadSize, 3) * 1000), "mm", "");
                    HTMLUtil.WriteHTMLRow("Total Design Flight Span", "", "L", Convert.ToString(EffSpanFinal), "m", "");
                    HTMLUtil.WriteHTMLRow("Flight Width", "", "Fw", Convert.ToString(WidthSteps), " m", "");
                    HTMLUtil.WriteHTMLRow("Flight Height Gained", "", "Fh", Convert.ToString(FlightRise), " m", "");
                    HTMLUtil.WriteHTMLRow("Steps Slope", "=ATAN(" + FlightRise + "/" + FlightHoriBeforeRise + ")", "Sa", Convert.ToString(Math.Round(Math.Atan(FlightRise / FlightHoriBeforeRise), 4)), "Radians", "");
                    HTMLUtil.WriteHTMLHeaderRow(" ", "");
                    // The shorter overload takes no row, spacing or landing flag. It lays the
                    // start landing toward −y and the end landing toward +y.
                    StairGeometry(FlightStartPoint, FlightEndPoint, StrStartLevel, StrEndLevel, NoofSteps, WidthFlight, WidthSteps, BeamWinLength, BeamWoutLength, DampCoeff, DistBarSpacing, DistBarDia, StartingSupportBeamWidth, EffSpanFinal, reportMode);
                }
                // The design parameters and input specifications are text rows only; nothing
                // computed in this block is used later in the method.
                if (SCType == MelnoNix.AutoCADUtil.SCType.Design)
                {
                    HTMLUtil.WriteHTMLHeaderBoldRow("Design Parameters", "blue");
                    HTMLUtil.WriteHTMLRow("Partiall Safety Factor for Loads", "Limit State of Collapse (DL+LL)", "gl", Convert.ToString(MSFC), "Constant", "Cl.36.4.1 of IS 456-2000");
                    HTMLUtil.WriteHTMLRow("Partiall Safety Factor for Steel", "", "gs", Convert.ToString(MSFS), "Constant", "Cl.36.4.1 of IS 456-2000");
                    HTMLUtil.WriteHTMLRow("Partiall Safety Factor for Concrete", "", "gc", Convert.ToString(MSFC), "Constant", "Cl.36.4.1 of IS 456-2000");
                    HTMLUtil.WriteHTMLRow("Elasticity of Steel", "", "Es", Convert.ToString(YM), "N/mm^2", "Cl 5.6.3 of IS 456-2000");
                    HTMLUtil.WriteHTMLRow("Elasticity of Concrete", "", "Ec", Convert.ToString(FiftyFiveRootFck), "N/mm^2", "Cl 6.2.3.1 of IS 456-2000");
                    HTMLUtil.WriteHTMLRow("Strength of Concrete", "", "fck", Convert.ToString(GradeConc), "N/mm^2", "");
                    HTMLUtil.WriteHTMLRow("Strength of Steel", "", "fy", Convert.ToString(GradeSteel), "N/mm^2", "");
                    HTMLUtil.WriteHTMLRow("Weight of Concrete", "", "wc", Convert.ToString(bOb), " kN/Cum", "");
                    HTMLUtil.WriteHTMLHeaderRow(" ", "");
                    HTMLUtil.WriteHTMLHeaderRow(" ", "");
                    HTMLUtil.WriteHTMLHeaderBoldRow("INPUT SPECIFICATIONS", "blue");
                    HTMLUtil.WriteHTMLRow("Clear Cover to Rebars", "", "dc", Convert.ToString(DampCoeff * 1000), " mm", "");
                    HTMLUtil.WriteHTMLRow("Main Bar Dia", "", "db", Convert.ToString(MainBarDia * 1000), " mm", "");
                    HTMLUtil.WriteHTMLRow("Slab Breadth Considered", "", "B", Convert.ToString(1000), "mm", "Assmed 1 m wide strip");
                    HTMLUtil.WriteHTMLRow("Assumed Slab Thickness", "", "Dg", Convert.ToString(WidthFlight * 1000), "mm", "");
                    HTMLUtil.WriteHTMLRow("Effective Depth", "=" + WidthFlight * 1000 + "-" + DampCoeff * 1000 + "-" + MainBarDia * 1000 + "/" + 2, "D", Convert.ToString(EffDPrvd * 1000), " mm", "");
                    HTMLUtil.WriteHTMLHeaderRow(" ", "");
                }
                // qw1, qw2, qwTotal and SFQw are computed in every call. The Loads and FinalSteel
                // blocks both have them, although only Loads writes their rows.
                qw1 = 0; qw2 = 0;
                if (SCType == MelnoNix.AutoCADUtil.SCType.Loads)
                {
                    HTMLUtil.WriteHTMLHeaderBoldRow("DESIGN LOAD & MOMENTS", "blue ");
                    HTMLUtil.WriteHTMLRow("Floor Finishes", "", "", Convert.ToString(FinishesLoad), " kN/Sqm", "IS 875");
                    HTMLUtil.WriteHTMLRow("Live Load", "", "", Convert.ToString(LiveLoad), " kN/Sqm", "IS 875");
                }
                qw1 = WidthFlight / Math.Cos(SaRadians) * bOb;
                if (SCType == MelnoNix.AutoCADUtil.SCType.Loads)
                    HTMLUtil.WriteHTMLRow("Total Self Weight", "=" + Convert.ToString(WidthFlight) + "/Cos(" + Convert.ToString(Math.Round(SaRadians, 4)) + ")*" + Convert.ToString(bOb), "ws1", Convert.ToString(Math.Round(qw1, 3)), "kN/m", "");

                qw2 = (NoofSteps * RiserSize * TreadSize) / 2 * bOb / FlightHoriBeforeRise;
                if (SCType == MelnoNix.AutoCADUtil.SCType.Loads)
                    HTMLUtil.WriteHTMLRow("Total Steps Weight", "=" + NoofSteps + "*" + Convert.ToString(Math.Round((RiserSize), 3)) + "*" + Convert.ToString(Math.Round((TreadSize), 3)) + "/" + 2 + "*" + bOb + "/" + Convert.ToString(FlightHoriBeforeRise), "ws2", Convert.ToString(Math.Round(qw2, 3)), " kN/m", "");

                qwTotal = Math.Round(qw1 + qw2 + FinishesLoad + LiveLoad, 3);
                SFQw = 0;
                SFQw = Math.Round((WidthFlight) * bOb + FinishesLoad + LiveLoad, 3);

                // ExLoad is local to this block, so its table rows exist only to drive the AddLoad
                // report rows written here. The numbering restarts at 0 in each Loads call.
                if (SCType == MelnoNix.AutoCADUtil.SCType.Loads)
                {
                    double[,] ExLoad = null;
                    ExLoad = new double[3, 7];
                    AddLoad(qwTotal, BeamWinLength, FlightHoriBeforeRise, LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)), LoadorForce.Variation.None, 0, LoadID, ref ExLoad);
                    lstLoadsAndForces.Add(new LoadorForce(qwTotal, BeamWinLength, FlightHoriBeforeRise, LoadorForce.Nature.Load,
                                                             LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)),
                                                             LoadorForce.Variation.None, .5));

                    LoadID += 1;
                    AddLoad(SFQw, 0, BeamWinLength, LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)), LoadorForce.Variation.None, 0, LoadID, ref ExLoad);
                    lstLoadsAndForces.Add(new LoadorForce(SFQw, 0, BeamWinLength, LoadorForce.Nature.Load,
                                                             LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)),
                                                             LoadorForce.Variation.None, .5));

                    LoadID += 1;
                    AddLoad(SFQw, BeamWinLength + FlightHoriBeforeRise, BeamWoutLength, LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)), LoadorForce.Variation.None, 0, LoadID, ref ExLoad);
                    LoadID += 1;
                    lstLoadsAndForces.Add(new LoadorForce(SFQw, BeamWinLength + FlightHoriBeforeRise, BeamWoutLength, LoadorForce.Nature.Load,
                                                             LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)),
                                                             LoadorForce.Variation.None, .5));

                    // The supports are set only in this block; the note before the beam loads says
                    // what other calls pass instead.
                    FSupport = Convert.ToInt32(RebarBeamAnalysis.Support.Pinned);
                    LSupport = Convert.ToInt32(RebarBeamAnalysis.Support.Pinned);
                    double cWidth = 1000;
                    // MaxSF and Mu are locals of this call, so they carry analysis results only in
                    // a Loads call. In every other call the supporting beam's first two loads
                    // below have magnitude 0. The width argument here is 1000.
                    RebarBeamAnalysis.BeamAnalysis(EffSpanFinal, cWidth, WidthFlight * 1000, FiftyFiveRootFck, lstLoadsAndForces, (RebarBeamAnalysis.Support)FSupport, (RebarBeamAnalysis.Support)LSupport, ref MaxSF, ref Mu);
                }

                if (SCType == MelnoNix.AutoCADUtil.SCType.FinalSteel)
                {
                    // Uses the qwTotal computed earlier in this same call, so FinalSteel does not
                    // depend on an earlier Loads call.
                    Wdef = MSFC * qwTotal * Math.Pow(EffSpanFinal, 2) / 8;
                    HTMLUtil.WriteHTMLRow("Factored Moment", "=" + MSFC + "*" + Convert.ToString(Math.Round(qwTotal, 3)) + "*" + EffSpanFinal + "^" + 2 + "/" + 8, "Mu", Convert.ToString(Math.Round(Wdef * Math.Pow(10, 6), 0)), " N-mm", "WL^2/8 * Conversion to N-mm from KN-m");
                    HTMLUtil.WriteHTMLHeaderBoldRow("STRESS BLOCK & MOMENT OF RESISTANCE", "blue");
                    amuk1 = HTMLUtil.Kay(GradeSteel, MSFS, FiftyFiveRootFck, YM, GradeConc, MSFC, B, EffDPrvd * 1000, true);
                    HTMLUtil.WriteHTMLHeaderRow(" ", "");
                    HTMLUtil.WriteHTMLHeaderBoldRow("MINIMUM EFFECTIVE DEPTH REQUIRED", "blue");
                    // This is the same strict check as in DesignStairCaseHTML: equal depths fail,
                    // and the return also skips the supporting-beam design.
                    DPrvd = HTMLUtil.CheckForDepth(Wdef * Math.Pow(10, 6), GradeSteel, MSFS, FiftyFiveRootFck, YM, GradeConc, MSFC, B, WidthFlight * 1000 - DampCoeff * 1000 - MainBarDia * 1000 / 2, true);
                    if (DPrvd < (EffDPrvd * 1000)) { HTMLUtil.WriteHTMLHeaderBoldRow("DEPTH PROVIDED IS ADEQUATE", "blue"); }
                    else
                    {
                        HTMLUtil.WriteHTMLHeaderBoldRow("DESIGN FAILED AS MINUMUM DEPTH CRITERIA DOES NOT MEET", "#ff0000");
                        HTMLUtil.HTMLFileClose();
                        if (PEWizard.cMsgBox("File Created !" + Environment.NewLine + " Do you want to open?") == DialogResult.Yes)
                        {
                            Process.Start(HTMLUtil.BBSFilesFolderPath + htmlfile + ".html");
                        }
                        return;
                    }
                    pt = HTMLUtil.ptMin(GradeSteel, B, (EffDPrvd * 1000));
                    Ast = HTMLUtil.SteelAreaForGivenEmmuSinglyReinforced(pt, Wdef * Math.Pow(10, 6), GradeSteel, MSFS, YM, GradeConc, MSFC, B, EffDPrvd * 1000, true);
                    MainSpac = HTMLUtil.BarSpacingFromPt(Ast * 100 / (B * EffDPrvd * 1000), B, (EffDPrvd * 1000), MainBarDia * 1000, true);
                }
                // An All call ends its report here. The file opened at the top of this same call
                // is closed and offered for opening before the beam loads are built.
                if (SCType == MelnoNix.AutoCADUtil.SCType.All)
                {
                    HTMLUtil.HTMLFileClose();
                    if (PEWizard.cMsgBox("File Created !" + Environment.NewLine + " Do you want to open?") == DialogResult.Yes)
                    {
                        Process.Start(HTMLUtil.BBSFilesFolderPath + htmlfile + ".html");
                    }
                }
                // Runs whatever the SCType. FSupport and LSupport stay 0 unless this call was a
                // Loads call. The beam design below sees only the three loads added here.
                lstLoadsAndForces.Clear();
                double[,] ULoad = null;
                ULoad = new double[3, 7];
                LoadID = 0;
                // The span is again the flight span plus 0.3, and the three loads follow the same
                // layout as in DesignStairCaseHTML. Their magnitudes come from MaxSF and Mu as
                // set, or left at 0, by the Loads block.
                double ExQU101 = (EffSpanFinal + (double)0.3);
                AddLoad(MaxSF, 0, WidthSteps, LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)), LoadorForce.Variation.None, 0, LoadID, ref ULoad);
                lstLoadsAndForces.Add(new LoadorForce(MaxSF, 0, WidthSteps, LoadorForce.Nature.Load,
                                                         LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)),
                                                         LoadorForce.Variation.None, .5));

                LoadID += 1;
                AddLoad(Mu, ExQU101 - WidthSteps, WidthSteps, LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)), LoadorForce.Variation.None, 0, LoadID, ref ULoad);
                lstLoadsAndForces.Add(new LoadorForce(Mu, ExQU101 - WidthSteps, WidthSteps, LoadorForce.Nature.Load,
                                                         LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)),
                                                         LoadorForce.Variation.None, .5));

                LoadID += 1;
                double dGavd = 3.45;
                AddLoad(dGavd, WidthSteps, ExQU101 - WidthSteps, LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)), LoadorForce.Variation.None, 0, LoadID, ref ULoad);
                lstLoadsAndForces.Add(new LoadorForce(dGavd, WidthSteps, ExQU101 - WidthSteps, LoadorForce.Nature.Load,
                                                         LoadorForce.LoadingPattern.UniformLoad, (6 * Math.Atan(1)),
                                                         LoadorForce.Variation.None, .5));

                LoadID += 1;
                GARDENIA.UnitSystems.Length DesignLength = GARDENIA.UnitSystems.ConvertLength(ExQU101, GARDENIA.UnitSystems.LengthUnits.m, GARDENIA.UnitSystems.LengthUnits.m);
                // Runs in every call that gets past the depth check, including Geometry and Design
                // calls, with the supports described above.
                RCDesignBeams.BeamDesign(DesignLength, lstLoadsAndForces, (RebarBeamAnalysis.Support)FSupport, (RebarBeamAnalysis.Support)LSupport);
            }
            catch
            {
            }
        }
        #endregion

        #region Auxilllary Methods

        /// <summary>
        /// Returns the plan distance between two points from x and y only; z is ignored. Worked
        /// case: (0,0,0) to (3,4,9) gives 5.
        /// </summary>
        public double GetDistTwoPs(double[] p1, double[] p2)
        {
            double Dist = Math.Sqrt(Math.Pow((p1[0] - p2[0]), 2) + Math.Pow((p1[1] - p2[1]), 2));
            return Dist;
        }
        /// <summary>
        /// Builds shear, bending moment and deflection ordinates for a beam of length L under the
        /// given loads. It first finds the two end reactions from the load totals. Next it builds a
        /// sorted grid of chainages (supports, load ends and each Interval up to L) and buckets
        /// point effects and slices of distributed loads onto that grid through
        /// CalculateLocationShears. It then sums them from left to right into coords as flat
        /// (chainage, shear) pairs, from which BMcoords and DeflCoords are derived. e and Iz enter
        /// only the deflections. R1 and R2 are both inputs and outputs.
        /// </summary>
        private void AllLoadCombination(List<LoadorForce> loads,
                                 double L,
                                 ref List<double> coords,
                                 ref List<double> BMcoords,
                                 ref List<double> DeflCoords,
                                 ref double R1, ref double R2,
                                 double e, double Iz, double Interval,
                                 RebarBeamAnalysis.Support S1,
                                 RebarBeamAnalysis.Support S2)
        {
            try
            {
                string StaticBeamType = "";
                double DirectLoadTotal = 0,
                IndirectLoadTotal = 0;

                int i = 0;
                int nOfConstraints = loads.Count;
                for (i = 0; i < nOfConstraints; i++)
                {
                    // Only loads with a positive Magnitude contribute. The sum of the load vectors
                    // is always taken. The sum of load vector × centre of gravity, which is the
                    // moment about chainage 0, is taken only when S1's underlying value is not 0
                    // and S2 is not Free.
                    if (loads[i].Magnitude > 0)
                    {
                        if (!((int)S1 != 0 && S2 != RebarBeamAnalysis.Support.Free))
                        {
                            IndirectLoadTotal = IndirectLoadTotal + loads[i].LoadVector;
                        }
                        else
                        {
                            IndirectLoadTotal = IndirectLoadTotal + loads[i].LoadVector;
                            DirectLoadTotal = DirectLoadTotal + loads[i].LoadVector * loads[i].CenterOfGravity;
                        }
                    }
                }
                if (!((int)S1 == 0 || S2 == RebarBeamAnalysis.Support.Free))
                {
                    // Both-ends case: Sin(3π/2) is −1, so R2 = −(ΣF·x) / L and R1 = −(ΣF + R2).
                    // Worked case: one load vector of 10 at 2 m on L 5 gives R2 = −4 and R1 = −6,
                    // which sum to −10, the opposite of the load.
                    R2 = DirectLoadTotal / L * (Math.Sin(6 * Math.Atan(1)));
                    R1 = ((IndirectLoadTotal + R2) * (Math.Sin(6 * Math.Atan(1))));
                }
                else
                {
                    // In the cantilever cases the whole opposite total goes to one end: R2 when S1
                    // is Free, R1 otherwise. The other reaction keeps the value passed in.
                    if (S1 == RebarBeamAnalysis.Support.Free)
                    {
                        R2 = -IndirectLoadTotal;
                    }
                    else
                    {
                        R1 = -IndirectLoadTotal;
                    }
                }
                // Each reaction row holds the magnitude, the chainage, the angle π/2 and the Force
                // type code; with that angle Sin gives 1, so the reaction enters unscaled. LoadPM
                // is a single all-zero moment row at chainage 0.
                double[,] LoadPS = new double[2, 4];
                double[,] LoadPM = new double[1, 4];

                LoadPS[0, 0] = R1;
                LoadPS[0, 1] = 0;
                LoadPS[0, 2] = 2 * Math.Atan(1);
                LoadPS[0, 3] = Convert.ToDouble(LoadorForce.ForceType.Force);

                LoadPS[1, 0] = R2;
                LoadPS[1, 1] = L;
                LoadPS[1, 2] = 2 * Math.Atan(1);
                LoadPS[1, 3] = Convert.ToDouble(LoadorForce.ForceType.Force);

                // Grid step one collects the support chainages, point-load locations and the start
                // and end of each distributed load, with no exact duplicates.
                List<double> lstCoordinates = new List<double>();
                List<double> lstLoadCoordinates = new List<double>();
                int index = LoadPS.GetUpperBound(0);
                for (i = 0; i <= index; i++)
                {
                    if (!lstCoordinates.Contains(LoadPS[i, 1])) { lstCoordinates.Add(LoadPS[i, 1]); }
                }
                index = loads.Count;
                for (i = 0; i < index; i++)
                {
                    if (loads[i].Pattern == LoadorForce.LoadingPattern.PointLoad)
                    {
                        if (!lstCoordinates.Contains(loads[i].Location)) { lstCoordinates.Add(loads[i].Location); }
                    }
                    else
                    {
                        if (!lstCoordinates.Contains(loads[i].Location)) { lstCoordinates.Add(loads[i].Location); }
                        if (!lstCoordinates.Contains(loads[i].Location + loads[i].LengthOfSpread)) { lstCoordinates.Add(loads[i].Location + loads[i].LengthOfSpread); }
                    }
                }
                index = LoadPM.GetUpperBound(0);
                for (i = 0; i <= index; i++)
                {
                    if (!lstCoordinates.Contains(LoadPM[i, 1])) { lstCoordinates.Add(LoadPM[i, 1]); }
                }

                lstCoordinates.Sort();

                // Grid step two adds multiples of Interval, rounded to 2 places, up to and
                // including L. The loop runs for the grid size plus L / Interval iterations, and
                // values past L are skipped. Worked case with L 5.2 and Interval 0.5: 0, 0.5 …
                // 5.0.
                int oOr = Convert.ToInt32(lstCoordinates.Count + Math.Round(L / Interval));
                for (i = 0; i < oOr; i++)
                {
                    if (!lstCoordinates.Contains(Math.Round(i * Interval, 2)))
                    {
                        if (!(Math.Round(L, 2) < Math.Round(i * Interval, 2))) { lstCoordinates.Add(Math.Round(i * Interval, 2)); }
                    }
                }
                // Makes sure the rounded L is on the grid, e.g. 5.2 in the case above, before the
                // final sort.
                if (!lstCoordinates.Contains(Math.Round(L, 2))) { lstCoordinates.Add(Math.Round(L, 2)); }
                lstCoordinates.Sort();


                // Creates one Hashtable key per grid chainage, each starting with a null value.
                // The Contains checks above keep the keys unique, which Hashtable.Add requires to
                // avoid an ArgumentException.
                Hashtable htPCC = new Hashtable();
                for (i = 0; i < lstCoordinates.Count; i++)
                {
                    htPCC.Add(Convert.ToDouble(lstCoordinates[i]), null);
                }

                index = 0;
                index = LoadPS.GetUpperBound(0);
                for (i = 0; i <= index; i++)
                {
                    // Reactions enter as point forces at their own chainages, with angle π/2.
                    CalculateLocationShears(LoadPS[i, 1],
                                           LoadorForce.Nature.Force,
                                           LoadorForce.Rotation.CCW,
                                           LoadorForce.LoadingPattern.PointLoad,
                                           LoadorForce.Variation.None,
                                           LoadPS[i, 0],
                                           2 * Math.Atan(1),
                                           0,
                                           0,
                                           Interval,
                                           ref htPCC,
                                           ref lstCoordinates,
                                           LoadPS[i, 1]);
                }
                // The single zero moment row enters with its rotation cast from column 2, which is
                // 0.
                index = LoadPM.GetUpperBound(0);
                for (i = 0; i <= index; i++)
                {
                    CalculateLocationShears(LoadPM[i, 1],
                                           LoadorForce.Nature.Moment,
                                           (LoadorForce.Rotation)Convert.ToInt32(LoadPM[i, 2]),
                                           LoadorForce.LoadingPattern.PointLoad,
                                           LoadorForce.Variation.None,
                                           LoadPM[i, 0],
                                           0,
                                           0,
                                           0,
                                           Interval,
                                           ref htPCC,
                                           ref lstCoordinates,
                                           LoadPM[i, 1]);
                }
                index = loads.Count;
                for (i = 0; i < index; i++)
                {
                    // Distributed loads are cut into slices between consecutive grid points,
                    // starting at the grid point at or before the load's start. Each slice's width
                    // is the gap to the next grid point, and slicing stops at the first grid point
                    // not below the load's end. A load with no spread goes in whole at its
                    // location with the nominal Interval.
                    double StartLocLoad = 0;
                    StartLocLoad = loads[i].Location;
                    if (loads[i].LengthOfSpread > 0)
                    {
                        int ListCount = lstCoordinates.Count;
                        int j = 1;
                        for (j = 1; j < ListCount; j++)
                        {
                            // Finds the grid index whose interval contains the load's start; cnt
                            // is the grid point on its left.
                            if (lstCoordinates[j - 1] <= StartLocLoad && lstCoordinates[j] > StartLocLoad) { break; }
                        }
                        int cnt = j - 1;
                        for (j = cnt; j < loads[i].LengthOfSpread / Interval - 1 + cnt; j++)
                        {
                            StartLocLoad = lstCoordinates[j];
                            if (StartLocLoad < loads[i].Location + loads[i].LengthOfSpread)
                            {
                                CalculateLocationShears(StartLocLoad,
                                           LoadorForce.Nature.Load,
                                           LoadorForce.Rotation.CCW,
                                           loads[i].Pattern,
                                           loads[i].Rate,
                                           loads[i].Magnitude,
                                           loads[i].Direction,
                                           loads[i].LengthOfSpread,
                                           loads[i].Exponent,
                                           lstCoordinates[j + 1] - lstCoordinates[j],
                                           ref htPCC,
                                           ref lstCoordinates,
                                           loads[i].Location);
                            }
                            else
                            {
                                break;
                            }
                        }
                    }
                    else
                    {
                        CalculateLocationShears(StartLocLoad,
                                           LoadorForce.Nature.Load,
                                           LoadorForce.Rotation.CCW,
                                           loads[i].Pattern,
                                           loads[i].Rate,
                                           loads[i].Magnitude,
                                           loads[i].Direction,
                                           loads[i].LengthOfSpread,
                                           loads[i].Exponent,
                                           Interval,
                                           ref htPCC,
                                           ref lstCoordinates,
                                           loads[i].Location);
                    }
                }

                // Builds the shear diagram by walking the grid from left to right and keeping the
                // running sum M1. Within one bucket the entries are sorted, and a (chainage, M1)
                // pair is emitted whenever the chainage changes and after the last entry, so each
                // pair includes every effect at or to the left of it. An empty bucket emits its
                // grid chainage with the sum unchanged.
                double m = 0, V1 = 0, M1 = 0, a = 0;
                int p = lstCoordinates.Count;
                for (i = 0; i < p; i++)
                {
                    List<Shears> lshears = null;
                    if (htPCC[lstCoordinates[i]] != null)
                    {
                        lshears = (List<Shears>)htPCC[lstCoordinates[i]];
                        lshears.Sort();
                        a = lshears[0].Chinage;
                        for (int k = 0; k < lshears.Count; k++)
                        {
                            m = lshears[k].Chinage;
                            if (m != a)
                            {
                                coords.Add(a); coords.Add(M1);
                                a = m;
                            }
                            M1 = M1 + lshears[k].Shear;
                        }
                        coords.Add(a); coords.Add(M1);
                    }
                    else
                    {
                        coords.Add(lstCoordinates[i]); coords.Add(M1);
                    }
                }

                if (!((int)S1 == 0 || S2 == RebarBeamAnalysis.Support.Free))
                {
                    // Both-ends case: the moment at each grid point is the sum, over every later
                    // point, of that point's distance times the step in shear there (coords[j+1] −
                    // coords[j−1]). Worked case: shear steps of −5 at 2 and +5 at 4 give, at 0, 2
                    // × −5 + 4 × 5 = 10.
                    for (i = 0; i < coords.Count; i += 2)
                    {
                        m = 0; V1 = 0;
                        m = coords[i];
                        for (int j = i + 2; j < coords.Count; j += 2)
                        {
                            V1 = V1 + (coords[j] - coords[i]) * (coords[j + 1] - coords[j - 1]);
                        }
                        BMcoords.Add(m);
                        BMcoords.Add(V1);
                    }
                }
                else
                {
                    if (S1 != RebarBeamAnalysis.Support.Free)
                    {
                        index = coords.Count;
                        for (i = index - 2; i < 2; i -= 2)
                        {
                            V1 = 0;
                            for (int j = index - 2; j < i; j -= 2)
                            {
                                V1 = V1 + (coords[j + 2] - coords[j]) * (coords[j + 1] - coords[i - 1]);
                            }
                            BMcoords.Add(coords[i + 1]);
                            BMcoords.Add(V1);
                        }
                    }
                    else
                    {
                        for (i = 2; i < coords.Count - 2; i += 2)
                        {
                            V1 = 0;
                            for (int j = 2; j < i; j += 2)
                            {
                                V1 = V1 + (coords[j + 1] - coords[j - 1]) * (coords[j - 2] - coords[i]);
                            }
                            BMcoords.Add(coords[i]);
                            BMcoords.Add(V1);
                        }
                    }
                }
                // The support pair selects the deflection case. A pair not listed leaves the name
                // empty; the switch then adds nothing and every deflection stays 0.
                if (S1 == RebarBeamAnalysis.Support.Fixed && S2 == RebarBeamAnalysis.Support.Fixed)
                {
                    StaticBeamType = "Both Ends Fixed";
                }
                else if (S1 == RebarBeamAnalysis.Support.Pinned && S2 == RebarBeamAnalysis.Support.Pinned)
                {
                    StaticBeamType = "Both Ends Pinned";
                }
                else if (S1 == RebarBeamAnalysis.Support.Fixed && S2 == RebarBeamAnalysis.Support.Pinned)
                {
                    StaticBeamType = "Home End Fixed";
                }
                else if (S1 == RebarBeamAnalysis.Support.Pinned && S2 == RebarBeamAnalysis.Support.Fixed)
                {
                    StaticBeamType = "Far End Fixed";
                }
                else if (S1 == RebarBeamAnalysis.Support.Fixed && S2 == RebarBeamAnalysis.Support.Free)
                {
                    StaticBeamType = "Home End Fixed Cantilever";
                }
                else if ((int)S1 == 0 && S2 == RebarBeamAnalysis.Support.Fixed)
                {
                    StaticBeamType = "Far End Fixed Cantilever";
                }
                // The deflection at each grid point m adds up the effect of every shear step,
                // treated as a point load P at x, with lengths and P multiplied by 1000. For
                // pinned ends this is the simply supported point-load formula, with a1 = l − x the
                // distance from the load to the far end.
                double l = L * 1000;
                for (i = 0; i < coords.Count; i += 2)
                {
                    m = 0; V1 = 0;
                    m = coords[i];
                    double m1 = m * 1000;
                    for (int j = 2; j < coords.Count; j += 2)
                    {
                        double x = coords[j] * 1000;
                        double P = (coords[j + 1] - coords[j - 1]) * 1000;
                        double a1 = l - x;
                        switch (StaticBeamType)
                        {
                            case "Both Ends Pinned":
                                if (m1 < x)
                                {
                                    V1 = V1 + (P * a1 * m1) / (6 * e * Iz * l) * (l * l - a1 * a1 - m1 * m1);
                                }
                                else
                                {
                                    V1 = V1 + (P * x * (l - m1)) / (6 * e * Iz * l) * (2 * l * m1 - m1 * m1 - x * x);
                                }
                                break;
                            case "Both Ends Fixed":
                                if (m1 < x)
                                {
                                    V1 = V1 + ((P * Math.Pow(a1, 2) * Math.Pow(m1, 2)) / (6 * e * Iz * Math.Pow(l, 3)) * (3 * x * l - 3 * x * m1 - a1 * m1));
                                }
                                else
                                {
                                    V1 = V1 + ((P * Math.Pow(x, 2) * Math.Pow((l - m1), 2)) / (6 * e * Iz * Math.Pow(l, 3)) * (3 * a1 * l - 3 * a1 * (l - m1) - x * (l - m1)));
                                }
                                break;
                            case "Far End Fixed":
                                if (m1 < x)
                                {
                                    V1 = V1 + ((P * Math.Pow(a1, 2) * m1) / (12 * e * Iz * Math.Pow(l, 3)) * (3 * x * Math.Pow(l, 2) - 2 * l * Math.Pow(m1, 2) - x * Math.Pow(m1, 2)));
                                }
                                else
                                {
                                    V1 = V1 + ((P * x) / (12 * e * Iz * Math.Pow(l, 3))) * Math.Pow((l - m1), 2) * (3 * Math.Pow(l, 2) * m1 - Math.Pow(x, 2) * m1 - 2 * Math.Pow(x, 2) * l);
                                }
                                break;
                            // The home-end cases mirror the chainages so that they are measured
                            // from the far end, which lets them use the same expressions as the
                            // far-end cases.
                            case "Home End Fixed":
                                a1 = coords[j] * 1000;
                                m1 = l - m * 1000;
                                x = l - a1;
                                if (m1 < x)
                                {
                                    V1 = V1 + ((P * Math.Pow(a1, 2) * m1) / (12 * e * Iz * Math.Pow(l, 3))) * (3 * x * Math.Pow(l, 2) - 2 * l * Math.Pow(m1, 2) - x * Math.Pow(m1, 2));
                                }
                                else
                                {
                                    V1 = V1 + ((P * x) / (12 * e * Iz * Math.Pow(l, 3))) * Math.Pow((l - m1), 2) * (3 * Math.Pow(l, 2) * m1 - Math.Pow(x, 2) * m1 - 2 * Math.Pow(x, 2) * l);
                                }
                                break;
                            case "Far End Fixed Cantilever":
                                if (m1 < x)
                                {
                                    V1 = V1 + ((P * Math.Pow(a1, 2)) / (6 * e * Iz)) * (3 * l - 3 * m1 - a1);
                                }
                                else
                                {
                                    V1 = V1 + ((P * Math.Pow((l - m1), 2)) / (6 * e * Iz)) * (3 * a1 - l + m1);
                                }
                                break;
                            case "Home End Fixed Cantilever":
                                a1 = coords[j] * 1000;
                                m1 = l - m * 1000;
                                x = l - a1;
                                if (m1 < x)
                                {
                                    V1 = V1 + ((P * Math.Pow(a1, 2)) / (6 * e * Iz)) * (3 * l - 3 * m1 - a1);
                                }
                                else
                                {
                                    V1 = V1 + ((P * Math.Pow((l - m1), 2)) / (6 * e * Iz)) * (3 * a1 - l + m1);
                                }
                                break;

                        }
                    }
                    DeflCoords.Add(m);
                    DeflCoords.Add(V1);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }

        }

        /// <summary>
        /// Adds one Shears entry for a force, a moment or a load slice to the Hashtable bucket of
        /// the grid point at or just before Chainage. The bucket is the list stored under
        /// ShearLocations[i − 1]; it is created on first use and written back at the end. For a
        /// force or point load, Shear is the vertical part Magnitude × Sin(Angle), and for a
        /// uniform slice that is multiplied by the slice width. Moment is Shear × the entry's
        /// chainage, and a pure moment has zero shear.
        /// </summary>
        private void CalculateLocationShears(double Chainage, LoadorForce.Nature Nature, LoadorForce.Rotation rotation, LoadorForce.LoadingPattern pattern, LoadorForce.Variation variation, double Magnitude, double Angle, double spread, double exponent, double Interval, ref Hashtable Locations, ref List<double> ShearLocations, double StartChainage)
        {
            try
            {
                List<Shears> attrrr = new List<Shears>();
                Shears sh = new Shears();
                int rrr = Locations.Count;
                int i = 0;
                // If no interval contains Chainage, the loop ends with i equal to the count and
                // the entry goes into the last grid point's bucket. A Chainage below the first
                // grid point ends there as well.
                for (i = 1; i < rrr; i++)
                {
                    if (ShearLocations[i - 1] <= Chainage && ShearLocations[i] > Chainage)
                    { break; }
                }
                if (Locations[ShearLocations[i - 1]] != null)
                {
                    attrrr = (List<Shears>)Locations[ShearLocations[i - 1]];
                }
                else
                {
                    attrrr = new List<Shears>();
                }
                sh.Chinage = Chainage;
                sh.Pattern = LoadorForce.LoadingPattern.PointLoad;
                // A pure moment keeps its magnitude for CCW rotation and is negated for any other
                // rotation.
                if (Nature == LoadorForce.Nature.Moment)
                {
                    sh.Shear = 0;
                    if (rotation == LoadorForce.Rotation.CCW)
                    {
                        sh.Moment = Magnitude;
                    }
                    else
                    {
                        sh.Moment = Magnitude * -1;
                    }
                }
                else if (Nature == LoadorForce.Nature.Force)
                {
                    sh.Shear = Magnitude * Math.Sin(Angle);
                    sh.Moment = sh.Shear * sh.Chinage;
                }
                else if (Nature == LoadorForce.Nature.Load)
                {
                    double d = 0, m = 0, y = 0;
                    if (pattern == LoadorForce.LoadingPattern.PointLoad)
                    {
                        sh.Shear = Magnitude * Math.Sin(Angle);
                        sh.Moment = sh.Shear * sh.Chinage;
                    }
                    else if (pattern == LoadorForce.LoadingPattern.UniformLoad)
                    {
                        // The bucket was chosen from the slice's start before this shift, so the
                        // slice stays with the grid point where it begins while its force acts at
                        // the slice's middle. Worked case: w 10, Angle 3π/2 and width 0.5 starting
                        // at 1.0 give Shear −5 at 1.25 and Moment −6.25.
                        sh.Chinage = Chainage + Interval / 2;
                        sh.Shear = Magnitude * Math.Sin(Angle) * Interval;
                        sh.Moment = sh.Shear * sh.Chinage;
                    }
                    else if (pattern == LoadorForce.LoadingPattern.TriangularLoad)
                    {
                        // Triangular and equation loads take the slice's resultant m and its
                        // offset y from RebarBeamAnalysis.CalculateEquationAreaMoments. An
                        // increasing triangular load passes the chainage itself; the other cases
                        // pass the slice's middle, measured from the load's start.
                        if (variation == LoadorForce.Variation.Increasing)
                        {
                            RebarBeamAnalysis.CalculateEquationAreaMoments(Magnitude, spread, exponent, Chainage, Interval, ref m, ref d, LoadorForce.Variation.Increasing, ref y);
                            sh.Chinage = Chainage + y;
                            sh.Shear = m * Math.Sin(Angle);
                            sh.Moment = sh.Shear * sh.Chinage;
                        }
                        else
                        {
                            RebarBeamAnalysis.CalculateEquationAreaMoments(Magnitude, spread, exponent, Chainage - StartChainage + Interval / 2, Interval, ref m, ref d, LoadorForce.Variation.Decreasing, ref y);
                            sh.Chinage = Chainage + y;
                            sh.Shear = m * Math.Sin(Angle);
                            sh.Moment = sh.Shear * sh.Chinage;
                        }
                    }
                    else if (pattern == LoadorForce.LoadingPattern.EquationLoad)
                    {
                        if (variation == LoadorForce.Variation.Increasing)
                        {
                            RebarBeamAnalysis.CalculateEquationAreaMoments(Magnitude, spread, exponent, Chainage - StartChainage + Interval / 2, Interval, ref m, ref d, LoadorForce.Variation.Increasing, ref y);
                            sh.Chinage = Chainage + y;
                            sh.Shear = m * Math.Sin(Angle);
                            sh.Moment = sh.Shear * sh.Chinage;
                        }
                        else
                        {
                            RebarBeamAnalysis.CalculateEquationAreaMoments(Magnitude, spread, exponent, Chainage - StartChainage + Interval / 2, Interval, ref m, ref d, LoadorForce.Variation.Decreasing, ref y);
                            sh.Chinage = Chainage + y;
                            sh.Shear = m * Math.Sin(Angle);
                            sh.Moment = sh.Shear * sh.Chinage;
                        }
                    }
                }
                // The list is stored back under the same key; for a new bucket this replaces the
                // null placed when the grid was built.
                attrrr.Add(sh);
                Locations[ShearLocations[i - 1]] = attrrr;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        /// <summary>
        /// Builds the side profile of one flight in the plane x = SP[0], with a start landing of
        /// length SLW toward −y and an end landing of length LW toward +y. The profile consists of
        /// the concrete outline, the step line, the distribution bars along each bar line and four
        /// cranked bar polylines. Lines and polylines go into the active AutoCAD drawing only in
        /// CAD2D mode. DistributeBarsTwoPointsStairCase has no mode check, so it adds bar circles
        /// in every mode. The outline, steps and bars are also drawn on the 'Staircase Geometry'
        /// HTML canvas. Any exception ends the method silently.
        /// </summary>
        public void StairGeometry(double[] SP, double[] EP, double LF, double LT, int nrOfSteps, double WST, double WSW, double LW, double SLW, double dc, double dSp, double dBar, double StSupBeamD, double L, AutoCADUtil.ReportMode reportMode)
        {
            try
            {
                DBOptions.GeneralRow drGeneral = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];
                double laDia = drGeneral.LdDia; double laBarStr = drGeneral.LdBarStr; double laBondStr = drGeneral.LdBondStr;
                double g = 0, alfa = 0, own = 0, D = 0, lA = 0, lAs = 0, lB = 0, Di = 0, DG = 0;
                double ht = 0, gSp = 0, gBar = 0;
                int M = 0, index = 0;

                Acad3DPolyline pL1 = null;
                double[] p1 = new double[12];
                Acad3DPolyline pL2 = null;
                double[] p2 = new double[9];
                Acad3DPolyline pL3 = null;
                double[] p3 = new double[9];
                Acad3DPolyline pL4 = null;
                double[] p4 = new double[9];
                double[] p5 = null;
                double[] p6 = null;
                double[] BP1 = new double[3],
                BP2 = new double[3],
                BP3 = new double[3];
                AcadLine Edg = null;
                AcadLine Edg1 = null;
                double[] BP5 = new double[3],
                BP6 = new double[3];
                double hZ = 0;
                double l = 0;
                double H = 0;
                string cN = null;

                // g is the rise and ht the plan run; gSp and gBar are the tread and riser per
                // step, alfa the slope, own the inclined flight length, and lB the cover offset
                // measured vertically on the slope. Worked case with rise 1.5, run 3.0 and 10
                // steps: 0.3, 0.15, 0.4636 rad and own ≈ 3.354.
                g = LT - LF;
                ht = GetDistTwoPs(SP, EP);
                gSp = ht / nrOfSteps;
                gBar = g / nrOfSteps;
                alfa = Math.Atan(g / ht);
                own = Math.Round((ht / Math.Cos(alfa)), 3);
                D = Math.Round((WST / Math.Cos(alfa)), 3);
                // lAs is the distance from a concrete face to a bar centre, cover plus half the
                // bar, e.g. 0.020 + 0.008 / 2 = 0.024 m.
                lAs = dc + dBar / 2;
                lB = Math.Round((dc + dBar / 2) / Math.Cos(alfa), 3);
                Di = 1;
                // DG comes from General's LdDia, LdBarStr and LdBondStr; it is rounded to a whole
                // number and then divided by 1000. Worked case: 12 × 0.87 × 415 / 4 / (1.6 × 1.4)
                // ≈ 483.6 → 484 → 0.484.
                DG = Di * Math.Round(laDia * 0.87 * laBarStr / 4 / (1.6 * laBondStr), 0) / 1000;

                // Ld holds the outline as nine x,y,z points, 27 values in all. The points run from
                // the start landing's end, top then bottom, to the flight bottom at the start and
                // at the end, to the end landing's bottom and top, to the flight top at the end
                // and the start, and back to the first point, which closes the shape.
                double[] Ld = new double[27];
                AcadEntity[] Ed = new AcadEntity[8];
                BP1[0] = SP[0];
                BP1[1] = SP[1] - SLW;
                BP1[2] = SP[2];
                // BP1 is the far end of the start landing at the start level, SLW back from SP in
                // y. The AddLine calls only draw; Ld is filled in every mode.
                if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                {
                    Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP1, SP);
                    Ed[0] = (AcadEntity)Edg;
                }
                Ld[0] = BP1[0];
                Ld[1] = BP1[1];
                Ld[2] = BP1[2];
                BP5[0] = BP1[0];
                BP5[1] = BP1[1];
                BP5[2] = BP1[2] - WST;
                if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                {
                    Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP1, BP5);
                    Ed[1] = (AcadEntity)Edg;
                }
                Ld[3] = BP5[0];
                Ld[4] = BP5[1];
                Ld[5] = BP5[2];
                BP6[0] = SP[0];
                BP6[1] = SP[1];
                BP6[2] = SP[2] - WST;
                if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                {
                    Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP5, BP6);
                    Ed[2] = (AcadEntity)Edg;
                }
                Ld[6] = BP6[0];
                Ld[7] = BP6[1];
                Ld[8] = BP6[2];
                BP5[0] = EP[0];
                BP5[1] = EP[1];
                BP5[2] = EP[2] - WST;
                if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                {
                    Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP6, BP5);
                    Ed[3] = (AcadEntity)Edg;
                }
                Ld[9] = BP5[0];
                Ld[10] = BP5[1];
                Ld[11] = BP5[2];
                BP6[0] = EP[0];
                BP6[1] = EP[1] + LW;
                BP6[2] = EP[2] - WST;
                if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                {
                    Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP6, BP5);
                    Ed[4] = (AcadEntity)Edg;
                }
                Ld[12] = BP6[0];
                Ld[13] = BP6[1];
                Ld[14] = BP6[2];
                BP5[0] = EP[0];
                BP5[1] = EP[1] + LW;
                BP5[2] = EP[2];
                if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                {
                    Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP6, BP5);
                    Ed[5] = (AcadEntity)Edg;
                }
                Ld[15] = BP5[0];
                Ld[16] = BP5[1];
                Ld[17] = BP5[2];
                if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                {
                    Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP5, EP);
                    Ed[6] = (AcadEntity)Edg;
                }
                Ld[18] = EP[0];
                Ld[19] = EP[1];
                Ld[20] = EP[2];
                Ld[21] = SP[0];
                Ld[22] = SP[1];
                Ld[23] = SP[2];
                if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                {
                    Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(SP, BP1);
                    Ed[7] = (AcadEntity)Edg;
                }
                Ld[24] = BP1[0];
                Ld[25] = BP1[1];
                Ld[26] = BP1[2];
                if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                {
                    Acad3DPolyline cF = null;
                    cF = Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(Ld);
                }
                // Canvas setup. GetStairCaseConvasScale takes hZ as its height and H as its width,
                // so after the call H is 250 and hZ is the height fitted to the outline; the
                // initial 400 and 250 are only starting values. The minimum x, maximum y and scale
                // it returns are reused for every shape on this canvas.
                H = 400;
                hZ = 250;
                double cBarDia = 0, cMin = 0, maxY = 0, cS = 0;
                // The outline is rotated, flattened to 2D and passed through ReverseCoords into
                // hNoofSteps. Only that last array is scaled and drawn, and the drawing changes it
                // in place.
                AutoCADUtil.RotateObjAbtXYZAxes2D(ref Ld, true);
                Ld = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(Ld);
                double[] hNoofSteps = new double[Ld.Length];
                AutoCADUtil.ReverseCoords(Ld, ref hNoofSteps);
                GetStairCaseConvasScale(cBarDia, hNoofSteps, ref cS, ref cMin, ref maxY, 1, ref hZ, ref H);
                cN = "Staircase Geometry";
                HTMLUtil.HTMLConvas(cN, H, hZ, "", "", "", "");
                DesignStairCaseOnHTMLCanvas(cN, hNoofSteps, cMin, maxY, cS, false, "Magenta");

                double[] TP1 = null;
                // The step line holds the start point, two points per step (the riser top and the
                // tread end) and the end point, so 6 × steps + 6 values, e.g. 66 for 10 steps.
                Array.Resize(ref TP1, nrOfSteps * 2 * 3 + 6);
                int t1 = 0;
                TP1[0] = SP[0];
                TP1[1] = SP[1];
                TP1[2] = SP[2];
                t1 = 3;
                for (M = 0; M <= nrOfSteps - 1; M++)
                {
                    // Step M rises from SP by M risers and moves M treads along +y. BP2 is the
                    // riser top and BP3 the tread end.
                    BP5[0] = SP[0];
                    BP5[1] = SP[1] + M * gSp;
                    BP5[2] = SP[2] + M * gBar;
                    BP2[0] = SP[0];
                    BP2[1] = SP[1] + M * gSp;
                    BP2[2] = SP[2] + (M + 1) * gBar;
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP5, BP2);
                    }
                    TP1[t1] = BP2[0];
                    TP1[t1 + 1] = BP2[1];
                    TP1[t1 + 2] = BP2[2];
                    BP3[0] = SP[0];
                    BP3[1] = SP[1] + (M + 1) * gSp;
                    BP3[2] = SP[2] + (M + 1) * gBar;
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP2, BP3);
                    }
                    TP1[t1 + 3] = BP3[0];
                    TP1[t1 + 4] = BP3[1];
                    TP1[t1 + 5] = BP3[2];
                    t1 = t1 + 6;
                }
                TP1[t1] = EP[0];
                TP1[t1 + 1] = EP[1];
                TP1[t1 + 2] = EP[2];
                // The step line is flattened the same way as the outline and drawn with the
                // outline's scale, so the two line up on the canvas.
                AutoCADUtil.RotateObjAbtXYZAxes2D(ref TP1, true);
                TP1 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(TP1);
                double[] R = new double[TP1.Length];
                AutoCADUtil.ReverseCoords(TP1, ref R);
                DesignStairCaseOnHTMLCanvas(cN, R, cMin, maxY, cS, false, "Magenta");

                // The first bar line runs along the flight's underside, lAs inside the bottom
                // face, and ends lAs short of EP in y.
                BP2[0] = SP[0];
                BP2[1] = SP[1];
                BP2[2] = SP[2] - WST + lAs;
                BP3[0] = EP[0];
                BP3[1] = EP[1] - lAs;
                BP3[2] = EP[2] - WST + lAs;
                if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                {
                    Edg1 = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP2, BP3);
                }

                // The number of bars along a line is the distance / spacing, rounded, plus 1.
                // Worked case: 3.354 / 0.15 = 22.36 → 22, + 1 = 23. M adds up the bars each call
                // actually draws: index − 1 when IsLastBar is false, because the last point is
                // skipped, and index when it is true.
                index = Convert.ToInt32((Math.Round(GetDistTwoPs(BP2, BP3) / dSp, 0) + 1));
                DistributeBarsTwoPointsStairCase(BP2, BP3, index, dBar, true, false);
                M = index - 1;

                // This is the start landing's bottom bar line, from lAs inside the landing's end
                // to the flight's start; its first point also starts p3.
                BP5[0] = BP1[0];
                BP5[1] = BP1[1] + lAs;
                BP5[2] = BP1[2] - WST + lAs;
                if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                {
                    Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP5, BP2);
                }
                p3[0] = BP5[0];
                p3[1] = BP5[1];
                p3[2] = BP5[2];

                index = Convert.ToInt32((Math.Round(GetDistTwoPs(BP5, BP2) / dSp, 0) + 1));
                DistributeBarsTwoPointsStairCase(BP5, BP2, index, dBar, true, false);
                M = M + index - 1;

                // This is the start landing's top bar line, lAs below the top, from SP back to lAs
                // inside the landing's end; BP1 also starts p1.
                BP5[0] = SP[0];
                BP5[1] = SP[1];
                BP5[2] = SP[2] - lAs;
                BP1[0] = SP[0];
                BP1[1] = SP[1] - SLW + lAs;
                BP1[2] = SP[2] - lAs;
                p1[0] = BP1[0];
                p1[1] = BP1[1];
                p1[2] = BP1[2];
                if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                {
                    Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP5, BP1);
                }

                index = Convert.ToInt32((Math.Round(GetDistTwoPs(BP5, BP1) / dSp, 0) + 1));
                DistributeBarsTwoPointsStairCase(BP1, BP5, index, dBar, false, false);
                M = M + index - 1;

                // p5 is where the flight's bottom bar line meets the start landing's top bar line.
                // It becomes the second point of both p1 and p4.
                p5 = GetIntersectPointTwoLines3D_Alternative(BP2, BP3, BP5, BP1);
                p4[0] = BP1[0];
                p4[1] = BP1[1];
                p4[2] = BP1[2];
                p4[3] = p5[0];
                p4[4] = p5[1];
                p4[5] = p5[2];
                p1[3] = p5[0];
                p1[4] = p5[1];
                p1[5] = p5[2];
                if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                {
                    Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(p5, BP5);
                }

                // The extension ratio is DG / own, with a lower limit of 0.15, e.g. 0.484 / 3.354
                // ≈ 0.144 → 0.15. It is passed as the ratio for the dividing point from p5 toward
                // BP3, which ends p4.
                if (DG / own > 0.15)
                { lA = DG / own; }
                else { lA = 0.15; }
                l = lA;
                p6 = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(p5, BP3, l);
                if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                {
                    Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(p5, p6);

                    Edg.color = ACAD_COLOR.acMagenta;
                }
                p4[6] = p6[0];
                p4[7] = p6[1];
                p4[8] = p6[2];

                // The flight's bottom bar line meets the end landing's top bar line here. This is
                // p1's third point, and p1 ends at the end landing's far end.
                BP5[0] = EP[0];
                BP5[1] = EP[1];
                BP5[2] = EP[2] - lAs;
                BP6[0] = EP[0];
                BP6[1] = EP[1] + LW;
                BP6[2] = EP[2] - lAs;
                p5 = GetIntersectPointTwoLines3D_Alternative(BP2, BP3, BP5, BP6);
                p1[6] = p5[0];
                p1[7] = p5[1];
                p1[8] = p5[2];
                p1[9] = EP[0];
                p1[10] = EP[1] + LW;
                p1[11] = EP[2] - lAs;
                if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                {
                    Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP3, p5);
                }
                // The end landing's top bar line is pulled in by lAs at its far end. The bars
                // along it include the last point, because IsLastBar is true.
                BP6[1] = EP[1] + LW - lAs;
                if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                {
                    Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(p5, BP6);
                }
                index = Convert.ToInt32((Math.Round(GetDistTwoPs(p5, BP6) / dSp, 0) + 1));
                DistributeBarsTwoPointsStairCase(BP6, p5, index, dBar, false, true);
                M = M + index;

                BP6[0] = EP[0];
                BP6[1] = EP[1] + LW;
                BP6[2] = EP[2] - WST + lAs;
                BP5[0] = EP[0];
                BP5[1] = EP[1];
                BP5[2] = EP[2] - WST + lAs;
                BP2[0] = SP[0];
                BP2[1] = SP[1];
                BP2[2] = SP[2] - lB;
                BP3[0] = EP[0];
                BP3[1] = EP[1] - lAs;
                BP3[2] = EP[2] - lB;
                // The second set starts here. The flight's top bar line, lB below SP and EP, meets
                // the end landing's bottom bar line; p2 runs from the end landing's far end to
                // that point and then along the flight.
                p5 = GetIntersectPointTwoLines3D_Alternative(BP2, BP3, BP5, BP6);
                p2[0] = EP[0];
                p2[1] = EP[1] + LW;
                p2[2] = EP[2] - WST + lAs;
                p2[3] = p5[0];
                p2[4] = p5[1];
                p2[5] = p5[2];
                if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                {
                    Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP5, BP6);
                }
                index = Convert.ToInt32((Math.Round(GetDistTwoPs(p5, BP6) / dSp, 0) + 1));
                DistributeBarsTwoPointsStairCase(BP6, p5, index, dBar, true, false);
                M = M + index - 1;

                // The extension ratio here has a lower limit of 0.30 instead of 0.15.
                if ((DG / own) > 0.30)
                { lA = DG / own; }
                else { lA = 0.30; }

                l = lA;
                p6 = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(BP3, BP2, l);
                if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                {
                    Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(p5, p6);
                    Edg.color = ACAD_COLOR.acMagenta;
                }
                p2[6] = p6[0];
                p2[7] = p6[1];
                p2[8] = p6[2];
                index = Convert.ToInt32((Math.Round(GetDistTwoPs(p5, p6) / dSp, 0) + 1));
                DistributeBarsTwoPointsStairCase(p6, p5, index, dBar, false, true);
                M = M + index;

                if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                {
                    Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(p5, BP5);
                }

                BP5[0] = BP1[0];
                BP5[1] = BP1[1] + lAs;
                BP5[2] = SP[2] - WST + lAs;
                BP6[0] = SP[0];
                BP6[1] = SP[1];
                BP6[2] = SP[2] - WST + lAs;
                // The same flight top bar line meets the start landing's bottom bar line; p3
                // starts at the start landing's end and turns along the flight.
                p5 = GetIntersectPointTwoLines3D_Alternative(BP2, BP3, BP5, BP6);
                p3[3] = p5[0];
                p3[4] = p5[1];
                p3[5] = p5[2];
                if ((DG / own) > 0.30)
                {
                    lA = DG / own;
                }
                else
                { lA = 0.30; }
                l = lA;
                p6 = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(BP2, BP3, l);
                if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                {
                    Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(p5, p6);
                    Edg.color = ACAD_COLOR.acMagenta;
                }
                p3[6] = p6[0];
                p3[7] = p6[1];
                p3[8] = p6[2];

                index = Convert.ToInt32((Math.Round(GetDistTwoPs(p5, p6) / dSp, 0) + 1));
                DistributeBarsTwoPointsStairCase(p6, p5, index, dBar, false, false);
                M = M + index - 1;

                // The lower limit is 0.15 again, this time applied to DG / SLW, the start landing
                // length.
                if (DG / SLW > 0.15)
                {
                    lA = DG / SLW;
                }
                else { lA = 0.15; }
                l = lA;
                p6 = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(BP6, BP5, l);
                if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                {
                    Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(p5, p6);
                    Edg.color = ACAD_COLOR.acMagenta;

                    pL1 = Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(p1);
                    pL2 = Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(p2);
                    pL3 = Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(p3);
                    pL4 = Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(p4);
                }

                // The four bar polylines are rotated, flattened and reversed like the outline,
                // then drawn with the scale found from it. This overload makes no schedule output.
                AutoCADUtil.RotateObjAbtXYZAxes2D(ref p1, true);
                p1 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(p1);
                double[] cox = new double[p1.Length];
                AutoCADUtil.ReverseCoords(p1, ref cox);
                DesignStairCaseOnHTMLCanvas(cN, cox, cMin, maxY, cS, false, "Magenta");

                AutoCADUtil.RotateObjAbtXYZAxes2D(ref p2, true);
                p2 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(p2);
                double[] cox1 = new double[p2.Length];
                AutoCADUtil.ReverseCoords(p2, ref cox1);
                DesignStairCaseOnHTMLCanvas(cN, cox1, cMin, maxY, cS, false, "Magenta");

                AutoCADUtil.RotateObjAbtXYZAxes2D(ref p3, true);
                p3 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(p3);
                double[] cox2 = new double[p3.Length];
                AutoCADUtil.ReverseCoords(p3, ref cox2);
                DesignStairCaseOnHTMLCanvas(cN, cox2, cMin, maxY, cS, false, "Magenta");

                AutoCADUtil.RotateObjAbtXYZAxes2D(ref p4, true);
                p4 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(p4);
                double[] cox3 = new double[p4.Length];
                AutoCADUtil.ReverseCoords(p4, ref cox3);
                DesignStairCaseOnHTMLCanvas(cN, cox3, cMin, maxY, cS, false, "Magenta");
            }
            catch { }
        }

        /// <summary>
        /// Builds the same profile as the shorter StairGeometry, with three differences.
        /// isLandingAtStart chooses the direction: true lays the start landing toward +y and the
        /// steps and end landing toward −y, while false matches the shorter overload. The bar
        /// diameter used for DG comes from the StairCaseSpec MainBarDia. In BBS mode the four bar
        /// shapes and the distribution bars go to BarBendingScheduleOutputs instead of the canvas.
        /// </summary>
        public void StairGeometry(double[] SP, double[] EP, double LF, double LT, int nrOfSteps, double WST, double WSW, double LW, double SLW, double dc, double dSp, double dBar, double StSupBeamD, double L, BuildingDBase.StairCaseRow Flights, double mSp, bool isLandingAtStart, AutoCADUtil.ReportMode reportMode)
        {
            try
            {
                // A separate instance supplies GetDistTwoPs and
                // GetIntersectPointTwoLines3D_Alternative. Neither method uses instance state, so
                // the results are the same as calling them on this instance.
                RebarStairCaseDesign objRebarStairCaseDesign = new RebarStairCaseDesign();
                DBOptions.GeneralRow drGeneral = (DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];
                DBOptions.StairCaseSpecRow drSCSpec = (DBOptions.StairCaseSpecRow)ProESTMDI.ME.dsReBarOptions.StairCaseSpec.Rows[0];
                double laDia = drGeneral.LdDia; double laBarStr = drGeneral.LdBarStr; double laBondStr = drGeneral.LdBondStr;
                double alfa = 0, own = 0, g = 0, ht = 0,
                    D = 0, lA = 0, lB = 0, lAs = 0, DG = 0, Di = 0, gSp = 0, gBar = 0;
                double BarDia = Convert.ToDouble(drSCSpec.MainBarDia);
                int index = 0, M = 0, nBars = 0;
                Acad3DPolyline pL1 = null;
                double[] p1 = new double[12];
                Acad3DPolyline pL2 = null;
                double[] p2 = new double[9];
                Acad3DPolyline pL3 = null;
                double[] p3 = new double[9];
                Acad3DPolyline pL4 = null;
                double[] p4 = new double[9];
                double[] p5 = null;
                double[] p6 = null;
                double[] BP1 = new double[3],
                BP2 = new double[3],
                BP3 = new double[3],
                BP4 = new double[3],
                BP5 = new double[3];
                AcadLine Edg = null;
                AcadLine Edg1 = null;
                AcadEntity[] Ed = null;
                double[] Ld = null;
                double hZ = 0;
                double l = 0;
                double H = 0;
                double cMin = 0, cS = 0, maxY = 0;
                string cN = null;
                string qsBarDia = null, qsSpacing = null;
                double[] distcBarl = null;

                // SP and EP are arrays, so the levels written into their z reach the caller's
                // arrays as well.
                SP[2] = LF;
                EP[2] = LT;

                g = LT - LF;
                ht = objRebarStairCaseDesign.GetDistTwoPs(SP, EP);
                gSp = ht / nrOfSteps;
                gBar = g / nrOfSteps;
                alfa = Math.Atan(g / ht);
                own = Math.Round((ht / Math.Cos(alfa)), 3);
                D = Math.Round((WST / Math.Cos(alfa)), 3);
                lAs = dc + dBar / 2;
                lB = Math.Round((dc + dBar / 2) / Math.Cos(alfa), 3);
                Di = 1;
                // DG here uses the spec's MainBarDia, in mm as stored, where the shorter overload
                // uses General.LdDia; the rounding and the division by 1000 are the same.
                DG = Di * Math.Round(BarDia * 0.87 * laBarStr / 4 / (1.6 * laBondStr), 0) / 1000;
                // Bars across the flight width at the main spacing. Worked case: 1.2/0.15 gives
                // 8. A zero spacing gives Infinity or NaN, Convert.ToInt32 throws
                // OverflowException, and 3 is used.
                try { nBars = Convert.ToInt32(WSW / mSp); }
                catch { nBars = 3; }
                // These are the labels for the schedule rows: the bar diameter as stored and the
                // spacing shown in mm, e.g. 0.15 → '150', combined as '#12@150'.
                qsBarDia = Convert.ToString(BarDia);
                qsSpacing = Convert.ToString(mSp * 1000);

                // In the true branch the start landing lies toward +y and the flight runs toward
                // −y, so the y offsets below have the opposite sign to those in the else branch.
                if (isLandingAtStart)
                {
                    Edg = null;
                    Edg1 = null;
                    Ed = new AcadEntity[8];
                    Ld = new double[27];
                    BP1[0] = SP[0];
                    BP1[1] = SP[1] + SLW;
                    BP1[2] = SP[2];
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP1, SP);
                        Ed[0] = (AcadEntity)Edg;
                    }
                    Ld[0] = BP1[0];
                    Ld[1] = BP1[1];
                    Ld[2] = BP1[2];
                    BP2[0] = BP1[0];
                    BP2[1] = BP1[1];
                    BP2[2] = BP1[2] - WST;
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP1, BP2);
                        Ed[1] = (AcadEntity)Edg;
                    }
                    Ld[3] = BP2[0];
                    Ld[4] = BP2[1];
                    Ld[5] = BP2[2];
                    BP3[0] = SP[0];
                    BP3[1] = SP[1];
                    BP3[2] = SP[2] - WST;
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP2, BP3);
                        Ed[2] = (AcadEntity)Edg;
                    }
                    Ld[6] = BP3[0];
                    Ld[7] = BP3[1];
                    Ld[8] = BP3[2];
                    BP2[0] = EP[0];
                    BP2[1] = EP[1];
                    BP2[2] = EP[2] - WST;
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP3, BP2);
                        Ed[3] = (AcadEntity)Edg;
                    }
                    Ld[9] = BP2[0];
                    Ld[10] = BP2[1];
                    Ld[11] = BP2[2];
                    BP3[0] = EP[0];
                    BP3[1] = EP[1] - LW;
                    BP3[2] = EP[2] - WST;
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP3, BP2);
                        Ed[4] = (AcadEntity)Edg;
                    }
                    Ld[12] = BP3[0];
                    Ld[13] = BP3[1];
                    Ld[14] = BP3[2];
                    BP2[0] = EP[0];
                    BP2[1] = EP[1] - LW;
                    BP2[2] = EP[2];
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP3, BP2);
                        Ed[5] = (AcadEntity)Edg;
                    }
                    Ld[15] = BP2[0];
                    Ld[16] = BP2[1];
                    Ld[17] = BP2[2];
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP2, EP);
                        Ed[6] = (AcadEntity)Edg;
                    }
                    Ld[18] = EP[0];
                    Ld[19] = EP[1];
                    Ld[20] = EP[2];
                    Ld[21] = SP[0];
                    Ld[22] = SP[1];
                    Ld[23] = SP[2];
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(SP, BP1);
                        Ed[7] = (AcadEntity)Edg;
                    }
                    Ld[24] = BP1[0];
                    Ld[25] = BP1[1];
                    Ld[26] = BP1[2];
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Acad3DPolyline cF = null;
                        cF = Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(Ld);
                    }
                    cN = "Staircase Geometry";
                    H = 400;
                    hZ = 250;
                    cMin = 0;
                    maxY = 0;
                    cS = 0;
                    AutoCADUtil.RotateObjAbtXYZAxes2D(ref Ld, true);
                    Ld = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(Ld);
                    double[] hNoofSteps = new double[Ld.Length];
                    AutoCADUtil.ReverseCoords(Ld, ref hNoofSteps);
                    GetStairCaseConvasScale(BarDia, hNoofSteps, ref cS, ref cMin, ref maxY, 1, ref hZ, ref H);
                    HTMLUtil.HTMLConvas(cN, H, hZ, "", "", "", "");
                    DesignStairCaseOnHTMLCanvas(cN, hNoofSteps, cMin, maxY, cS, false, "Magenta");

                    double[] TP1 = null;
                    Array.Resize(ref TP1, nrOfSteps * 2 * 3 + 6);
                    int t1 = 0;
                    TP1[0] = SP[0];
                    TP1[1] = SP[1];
                    TP1[2] = SP[2];
                    t1 = 3;
                    // Step M moves M treads toward −y while rising M risers; BP4 is the riser top
                    // and BP5 the tread end.
                    for (M = 0; M <= nrOfSteps - 1; M++)
                    {
                        BP2[0] = SP[0];
                        BP2[1] = SP[1] - M * gSp;
                        BP2[2] = SP[2] + M * gBar;
                        BP4[0] = SP[0];
                        BP4[1] = SP[1] - M * gSp;
                        BP4[2] = SP[2] + (M + 1) * gBar;
                        if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                        {
                            Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP2, BP4);
                        }
                        TP1[t1] = BP4[0];
                        TP1[t1 + 1] = BP4[1];
                        TP1[t1 + 2] = BP4[2];
                        BP5[0] = SP[0];
                        BP5[1] = SP[1] - (M + 1) * gSp;
                        BP5[2] = SP[2] + (M + 1) * gBar;
                        if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                        {
                            Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP4, BP5);
                        }
                        TP1[t1 + 3] = BP5[0];
                        TP1[t1 + 4] = BP5[1];
                        TP1[t1 + 5] = BP5[2];
                        t1 = t1 + 6;
                    }
                    TP1[t1] = EP[0];
                    TP1[t1 + 1] = EP[1];
                    TP1[t1 + 2] = EP[2];
                    AutoCADUtil.RotateObjAbtXYZAxes2D(ref TP1, true);
                    TP1 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(TP1);
                    double[] R = new double[TP1.Length];
                    AutoCADUtil.ReverseCoords(TP1, ref R);
                    DesignStairCaseOnHTMLCanvas(cN, R, cMin, maxY, cS, false, "Magenta");

                    // The flight's bottom bar line is lAs inside the bottom face and ends lAs
                    // short of EP, which here means toward −y.
                    BP4[0] = SP[0];
                    BP4[1] = SP[1];
                    BP4[2] = SP[2] - WST + lAs;
                    BP5[0] = EP[0];
                    BP5[1] = EP[1] - lAs;
                    BP5[2] = EP[2] - WST + lAs;
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg1 = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP4, BP5);
                    }

                    index = Convert.ToInt32((Math.Round(objRebarStairCaseDesign.GetDistTwoPs(BP4, BP5) / dSp, 0) + 1));
                    DistributeBarsTwoPointsStairCase(BP4, BP5, index, dBar, true, false);
                    M = index - 1;

                    BP2[0] = BP1[0];
                    BP2[1] = BP1[1] - lAs;
                    BP2[2] = BP1[2] - WST + lAs;
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP2, BP4);
                    }
                    p3[0] = BP2[0];
                    p3[1] = BP2[1];
                    p3[2] = BP2[2];

                    index = Convert.ToInt32((Math.Round(objRebarStairCaseDesign.GetDistTwoPs(BP2, BP4) / dSp, 0) + 1));
                    DistributeBarsTwoPointsStairCase(BP2, BP4, index, dBar, true, false);
                    M = M + index - 1;

                    // This is the start landing's top bar line, lAs below the top, ending lAs
                    // inside the landing's end at +y.
                    BP2[0] = SP[0];
                    BP2[1] = SP[1];
                    BP2[2] = SP[2] - lAs;
                    BP1[0] = SP[0];
                    BP1[1] = SP[1] + SLW - lAs;
                    BP1[2] = SP[2] - lAs;
                    p1[0] = BP1[0];
                    p1[1] = BP1[1];
                    p1[2] = BP1[2];
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP2, BP1);
                    }

                    index = Convert.ToInt32((Math.Round(objRebarStairCaseDesign.GetDistTwoPs(BP2, BP1) / dSp, 0) + 1));
                    DistributeBarsTwoPointsStairCase(BP1, BP2, index, dBar, false, false);
                    M = M + index - 1;

                    // p5 is where the flight's bottom bar line meets the start landing's top bar
                    // line; it is the second point of p1 and p4.
                    p5 = objRebarStairCaseDesign.GetIntersectPointTwoLines3D_Alternative(BP4, BP5, BP2, BP1);
                    p4[0] = BP1[0];
                    p4[1] = BP1[1];
                    p4[2] = BP1[2];
                    p4[3] = p5[0];
                    p4[4] = p5[1];
                    p4[5] = p5[2];
                    p1[3] = p5[0];
                    p1[4] = p5[1];
                    p1[5] = p5[2];
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(p5, BP2);
                    }

                    if (DG / own > 0.15)
                    { lA = DG / own; }
                    else { lA = 0.15; }
                    l = lA;
                    p6 = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(p5, BP5, l);
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(p5, p6);
                        Edg.color = ACAD_COLOR.acMagenta;
                    }
                    p4[6] = p6[0];
                    p4[7] = p6[1];
                    p4[8] = p6[2];

                    // p1 continues to the meeting point with the end landing's top bar line and
                    // ends at EP − LW, the far end of the end landing in this orientation.
                    BP2[0] = EP[0];
                    BP2[1] = EP[1];
                    BP2[2] = EP[2] - lAs;
                    BP3[0] = EP[0];
                    BP3[1] = EP[1] + LW;
                    BP3[2] = EP[2] - lAs;
                    p5 = objRebarStairCaseDesign.GetIntersectPointTwoLines3D_Alternative(BP4, BP5, BP2, BP3);
                    p1[6] = p5[0];
                    p1[7] = p5[1];
                    p1[8] = p5[2];
                    p1[9] = EP[0];
                    p1[10] = EP[1] - LW;
                    p1[11] = EP[2] - lAs;
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP5, p5);
                    }
                    BP3[1] = EP[1] - LW + lAs;
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(p5, BP3);
                    }
                    index = Convert.ToInt32((Math.Round(objRebarStairCaseDesign.GetDistTwoPs(p5, BP3) / dSp, 0) + 1));
                    DistributeBarsTwoPointsStairCase(BP3, p5, index, dBar, false, true);
                    M = M + index;

                    // The second set: the flight's top bar line, lB below, meets the end landing's
                    // bottom bar line; p2 starts at EP − LW.
                    BP3[0] = EP[0];
                    BP3[1] = EP[1] - LW;
                    BP3[2] = EP[2] - WST + lAs;
                    BP2[0] = EP[0];
                    BP2[1] = EP[1];
                    BP2[2] = EP[2] - WST + lAs;
                    BP4[0] = SP[0];
                    BP4[1] = SP[1];
                    BP4[2] = SP[2] - lB;
                    BP5[0] = EP[0];
                    BP5[1] = EP[1] + lAs;
                    BP5[2] = EP[2] - lB;
                    p5 = objRebarStairCaseDesign.GetIntersectPointTwoLines3D_Alternative(BP4, BP5, BP2, BP3);
                    p2[0] = EP[0];
                    p2[1] = EP[1] - LW;
                    p2[2] = EP[2] - WST + lAs;
                    p2[3] = p5[0];
                    p2[4] = p5[1];
                    p2[5] = p5[2];
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP2, BP3);
                    }
                    index = Convert.ToInt32((Math.Round(objRebarStairCaseDesign.GetDistTwoPs(p5, BP3) / dSp, 0) + 1));
                    DistributeBarsTwoPointsStairCase(BP3, p5, index, dBar, true, false);
                    M = M + index - 1;

                    if ((DG / own) > 0.30)
                    { lA = DG / own; }
                    else { lA = 0.30; }
                    l = lA;
                    p6 = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(BP5, BP4, l);
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(p5, p6);
                        Edg.color = ACAD_COLOR.acMagenta;
                    }
                    p2[6] = p6[0];
                    p2[7] = p6[1];
                    p2[8] = p6[2];
                    index = Convert.ToInt32((Math.Round(objRebarStairCaseDesign.GetDistTwoPs(p5, p6) / dSp, 0) + 1));
                    DistributeBarsTwoPointsStairCase(p6, p5, index, dBar, false, true);
                    M = M + index;

                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(p5, BP2);
                    }

                    // The flight's top bar line meets the start landing's bottom bar line, which
                    // gives p3's second point; the extension along the flight has a lower limit of
                    // 0.30.
                    BP2[0] = BP1[0];
                    BP2[1] = BP1[1] + lAs;
                    BP2[2] = SP[2] - WST + lAs;
                    BP3[0] = SP[0];
                    BP3[1] = SP[1];
                    BP3[2] = SP[2] - WST + lAs;
                    p5 = objRebarStairCaseDesign.GetIntersectPointTwoLines3D_Alternative(BP4, BP5, BP2, BP3);
                    p3[3] = p5[0];
                    p3[4] = p5[1];
                    p3[5] = p5[2];
                    if ((DG / own) > 0.30)
                    {
                        lA = DG / own;
                    }
                    else
                    { lA = 0.30; }
                    l = lA;
                    p6 = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(BP4, BP5, l);
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(p5, p6);
                        Edg.color = ACAD_COLOR.acMagenta;
                    }
                    p3[6] = p6[0];
                    p3[7] = p6[1];
                    p3[8] = p6[2];

                    index = Convert.ToInt32((Math.Round(objRebarStairCaseDesign.GetDistTwoPs(p5, p6) / dSp, 0) + 1));
                    DistributeBarsTwoPointsStairCase(p6, p5, index, dBar, false, false);
                    M = M + index - 1;

                    // In BBS mode the distribution bar is described as a straight shape from (0,0)
                    // to (WSW − 2·dc, 0), the flight width less two covers, e.g. 1.2 − 0.04 =
                    // 1.16.
                    distcBarl = null;
                    if (reportMode == AutoCADUtil.ReportMode.BBS)
                    {
                        List<double> ss1 = new List<double>();
                        ss1.Add(0);
                        ss1.Add(0);
                        ss1.Add(WSW - 2 * dc);
                        ss1.Add(0);
                        distcBarl = ss1.ToArray();
                    }
                    if (DG / SLW > 0.15)
                    {
                        lA = DG / SLW;
                    }
                    else { lA = 0.15; }
                    l = lA;
                    p6 = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(BP3, BP2, l);
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(p5, p6);
                        Edg.color = ACAD_COLOR.acMagenta;

                        pL1 = Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(p1);
                        pL2 = Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(p2);
                        pL3 = Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(p3);
                        pL4 = Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(p4);
                    }
                    else if (reportMode == AutoCADUtil.ReportMode.BBS || reportMode == AutoCADUtil.ReportMode.Design)
                    {
                        AutoCADUtil.RotateObjAbtXYZAxes2D(ref p1, true);
                        p1 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(p1);
                        double[] cox = new double[p1.Length];
                        AutoCADUtil.ReverseCoords(p1, ref cox);
                        if (reportMode == AutoCADUtil.ReportMode.BBS)
                        {
                            // Only the first shape carries the flight number and the GP text with
                            // '(FLIGHT@2)'; the rows after it leave those columns empty.
                            BarBendingScheduleOutputs.BBSStairCaseBars(Flights.FDRow.FN.ToString(), Flights.GP.ToString() + "(FLIGHT@2)", "#" + qsBarDia + "@" + qsSpacing, "Bottom Main Crank", dBar * 1000, nBars, cox, 1);
                        }
                        else
                        {
                            DesignStairCaseOnHTMLCanvas(cN, cox, cMin, maxY, cS, false, "Magenta");
                        }

                        AutoCADUtil.RotateObjAbtXYZAxes2D(ref p2, true);
                        p2 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(p2);
                        double[] cox1 = new double[p2.Length];
                        AutoCADUtil.ReverseCoords(p2, ref cox1);
                        if (reportMode == AutoCADUtil.ReportMode.BBS)
                        {
                            BarBendingScheduleOutputs.BBSStairCaseBars("", "", "#" + qsBarDia + "@" + qsSpacing, "End Landing Crank", dBar * 1000, nBars, cox1, 1);
                        }
                        else
                        {
                            DesignStairCaseOnHTMLCanvas(cN, cox1, cMin, maxY, cS, false, "Magenta");
                        }

                        AutoCADUtil.RotateObjAbtXYZAxes2D(ref p3, true);
                        p3 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(p3);
                        double[] cox2 = new double[p3.Length];
                        AutoCADUtil.ReverseCoords(p3, ref cox2);
                        if (reportMode == AutoCADUtil.ReportMode.BBS)
                        {
                            BarBendingScheduleOutputs.BBSStairCaseBars("", "", "#" + qsBarDia + "@" + qsSpacing, "Start Landing Crank", dBar * 1000, nBars, cox2, 1);
                        }
                        else
                        {
                            DesignStairCaseOnHTMLCanvas(cN, cox2, cMin, maxY, cS, false, "Magenta");
                        }

                        AutoCADUtil.RotateObjAbtXYZAxes2D(ref p4, true);
                        p4 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(p4);
                        double[] cox3 = new double[p4.Length];
                        AutoCADUtil.ReverseCoords(p4, ref cox3);
                        if (reportMode == AutoCADUtil.ReportMode.BBS)
                        {
                            BarBendingScheduleOutputs.BBSStairCaseBars("", "", "#" + qsBarDia + "@" + qsSpacing, "Start Landing Additional", dBar * 1000, nBars, cox3, 1);
                            // The distribution bars go in with diameter 8 and count M, the total
                            // number of bars drawn along the bar lines above.
                            BarBendingScheduleOutputs.BBSStairCaseBars("", "", "", "Distribution Bars", 8, M, distcBarl, 1);
                        }
                        else
                        {
                            DesignStairCaseOnHTMLCanvas(cN, cox3, cMin, maxY, cS, false, "Magenta");
                        }
                    }
                }
                else
                {
                    // The else branch uses the same layout as the shorter overload, toward +y,
                    // with the outline drawn in blue.
                    Edg = null;
                    Edg1 = null;
                    Ed = new AcadEntity[8];
                    Ld = new double[27];
                    BP1[0] = SP[0];
                    BP1[1] = SP[1] - SLW;
                    BP1[2] = SP[2];
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP1, SP);
                        Ed[0] = (AcadEntity)Edg;
                    }
                    Ld[0] = BP1[0];
                    Ld[1] = BP1[1];
                    Ld[2] = BP1[2];
                    BP2[0] = BP1[0];
                    BP2[1] = BP1[1];
                    BP2[2] = BP1[2] - WST;
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP1, BP2);
                        Ed[1] = (AcadEntity)Edg;
                    }
                    Ld[3] = BP2[0];
                    Ld[4] = BP2[1];
                    Ld[5] = BP2[2];
                    BP3[0] = SP[0];
                    BP3[1] = SP[1];
                    BP3[2] = SP[2] - WST;
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP2, BP3);
                        Ed[2] = (AcadEntity)Edg;
                    }
                    Ld[6] = BP3[0];
                    Ld[7] = BP3[1];
                    Ld[8] = BP3[2];
                    BP2[0] = EP[0];
                    BP2[1] = EP[1];
                    BP2[2] = EP[2] - WST;
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP3, BP2);
                        Ed[3] = (AcadEntity)Edg;
                    }
                    Ld[9] = BP2[0];
                    Ld[10] = BP2[1];
                    Ld[11] = BP2[2];
                    BP3[0] = EP[0];
                    BP3[1] = EP[1] + LW;
                    BP3[2] = EP[2] - WST;
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP3, BP2);
                        Ed[4] = (AcadEntity)Edg;
                    }
                    Ld[12] = BP3[0];
                    Ld[13] = BP3[1];
                    Ld[14] = BP3[2];
                    BP2[0] = EP[0];
                    BP2[1] = EP[1] + LW;
                    BP2[2] = EP[2];
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP3, BP2);
                        Ed[5] = (AcadEntity)Edg;
                    }
                    Ld[15] = BP2[0];
                    Ld[16] = BP2[1];
                    Ld[17] = BP2[2];
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP2, EP);
                        Ed[6] = (AcadEntity)Edg;
                    }
                    Ld[18] = EP[0];
                    Ld[19] = EP[1];
                    Ld[20] = EP[2];
                    Ld[21] = SP[0];
                    Ld[22] = SP[1];
                    Ld[23] = SP[2];
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(SP, BP1);
                        Ed[7] = (AcadEntity)Edg;
                    }
                    Ld[24] = BP1[0];
                    Ld[25] = BP1[1];
                    Ld[26] = BP1[2];
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Acad3DPolyline cF = null;
                        cF = Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(Ld);
                    }
                    H = 400;
                    hZ = 250;
                    cS = 0;
                    cMin = 0;
                    maxY = 0;
                    AutoCADUtil.RotateObjAbtXYZAxes2D(ref Ld, true);
                    Ld = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(Ld);
                    double[] hNoofSteps = new double[Ld.Length];
                    AutoCADUtil.ReverseCoords(Ld, ref hNoofSteps);
                    GetStairCaseConvasScale(BarDia, hNoofSteps, ref cS, ref cMin, ref maxY, 1, ref hZ, ref H);
                    cN = "Staircase Geometry";
                    HTMLUtil.HTMLConvas(cN, H, hZ, "", "", "", "");
                    DesignStairCaseOnHTMLCanvas(cN, hNoofSteps, cMin, maxY, cS, false, "blue");

                    double[] TP1 = null;
                    Array.Resize(ref TP1, nrOfSteps * 2 * 3 + 6);
                    int t1 = 0;
                    TP1[0] = SP[0];
                    TP1[1] = SP[1];
                    TP1[2] = SP[2];
                    t1 = 3;
                    for (M = 0; M <= nrOfSteps - 1; M++)
                    {
                        BP2[0] = SP[0];
                        BP2[1] = SP[1] + M * gSp;
                        BP2[2] = SP[2] + M * gBar;
                        BP4[0] = SP[0];
                        BP4[1] = SP[1] + M * gSp;
                        BP4[2] = SP[2] + (M + 1) * gBar;
                        if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                        {
                            Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP2, BP4);
                        }
                        TP1[t1] = BP4[0];
                        TP1[t1 + 1] = BP4[1];
                        TP1[t1 + 2] = BP4[2];
                        BP5[0] = SP[0];
                        BP5[1] = SP[1] + (M + 1) * gSp;
                        BP5[2] = SP[2] + (M + 1) * gBar;
                        if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                        {
                            Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP4, BP5);
                        }
                        TP1[t1 + 3] = BP5[0];
                        TP1[t1 + 4] = BP5[1];
                        TP1[t1 + 5] = BP5[2];
                        t1 = t1 + 6;
                    }
                    TP1[t1] = EP[0];
                    TP1[t1 + 1] = EP[1];
                    TP1[t1 + 2] = EP[2];
                    AutoCADUtil.RotateObjAbtXYZAxes2D(ref TP1, true);
                    TP1 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(TP1);
                    double[] R = new double[TP1.Length];
                    AutoCADUtil.ReverseCoords(TP1, ref R);
                    DesignStairCaseOnHTMLCanvas(cN, R, cMin, maxY, cS, false, "Magenta");

                    BP4[0] = SP[0];
                    BP4[1] = SP[1];
                    BP4[2] = SP[2] - WST + lAs;
                    BP5[0] = EP[0];
                    BP5[1] = EP[1] - lAs;
                    BP5[2] = EP[2] - WST + lAs;
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg1 = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP4, BP5);
                    }

                    index = Convert.ToInt32((Math.Round(objRebarStairCaseDesign.GetDistTwoPs(BP4, BP5) / dSp, 0) + 1));
                    DistributeBarsTwoPointsStairCase(BP4, BP5, index, dBar, true, false);
                    M = index - 1;

                    BP2[0] = BP1[0];
                    BP2[1] = BP1[1] + lAs;
                    BP2[2] = BP1[2] - WST + lAs;
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP2, BP4);
                    }
                    p3[0] = BP2[0];
                    p3[1] = BP2[1];
                    p3[2] = BP2[2];

                    index = Convert.ToInt32((Math.Round(objRebarStairCaseDesign.GetDistTwoPs(BP2, BP4) / dSp, 0) + 1));
                    DistributeBarsTwoPointsStairCase(BP2, BP4, index, dBar, true, false);
                    M = M + index - 1;

                    BP2[0] = SP[0];
                    BP2[1] = SP[1];
                    BP2[2] = SP[2] - lAs;
                    BP1[0] = SP[0];
                    BP1[1] = SP[1] - SLW + lAs;
                    BP1[2] = SP[2] - lAs;
                    p1[0] = BP1[0];
                    p1[1] = BP1[1];
                    p1[2] = BP1[2];
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP2, BP1);
                    }

                    index = Convert.ToInt32((Math.Round(objRebarStairCaseDesign.GetDistTwoPs(BP2, BP1) / dSp, 0) + 1));
                    DistributeBarsTwoPointsStairCase(BP1, BP2, index, dBar, false, false);
                    M = M + index - 1;

                    p5 = objRebarStairCaseDesign.GetIntersectPointTwoLines3D_Alternative(BP4, BP5, BP2, BP1);
                    p4[0] = BP1[0];
                    p4[1] = BP1[1];
                    p4[2] = BP1[2];
                    p4[3] = p5[0];
                    p4[4] = p5[1];
                    p4[5] = p5[2];
                    p1[3] = p5[0];
                    p1[4] = p5[1];
                    p1[5] = p5[2];
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(p5, BP2);
                    }

                    if (DG / own > 0.15)
                    { lA = DG / own; }
                    else { lA = 0.15; }
                    l = lA;
                    p6 = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(p5, BP5, l);
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(p5, p6);
                        Edg.color = ACAD_COLOR.acMagenta;
                    }
                    p4[6] = p6[0];
                    p4[7] = p6[1];
                    p4[8] = p6[2];

                    BP2[0] = EP[0];
                    BP2[1] = EP[1];
                    BP2[2] = EP[2] - lAs;
                    BP3[0] = EP[0];
                    BP3[1] = EP[1] + LW;
                    BP3[2] = EP[2] - lAs;
                    p5 = objRebarStairCaseDesign.GetIntersectPointTwoLines3D_Alternative(BP4, BP5, BP2, BP3);
                    p1[6] = p5[0];
                    p1[7] = p5[1];
                    p1[8] = p5[2];
                    p1[9] = EP[0];
                    p1[10] = EP[1] + LW;
                    p1[11] = EP[2] - lAs;
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP5, p5);
                    }
                    BP3[1] = EP[1] + LW - lAs;
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(p5, BP3);
                    }
                    index = Convert.ToInt32((Math.Round(objRebarStairCaseDesign.GetDistTwoPs(p5, BP3) / dSp, 0) + 1));
                    DistributeBarsTwoPointsStairCase(BP3, p5, index, dBar, false, true);
                    M = M + index;

                    BP3[0] = EP[0];
                    BP3[1] = EP[1] + LW;
                    BP3[2] = EP[2] - WST + lAs;
                    BP2[0] = EP[0];
                    BP2[1] = EP[1];
                    BP2[2] = EP[2] - WST + lAs;
                    BP4[0] = SP[0];
                    BP4[1] = SP[1];
                    BP4[2] = SP[2] - lB;
                    BP5[0] = EP[0];
                    BP5[1] = EP[1] - lAs;
                    BP5[2] = EP[2] - lB;
                    p5 = objRebarStairCaseDesign.GetIntersectPointTwoLines3D_Alternative(BP4, BP5, BP2, BP3);
                    p2[0] = EP[0];
                    p2[1] = EP[1] + LW;
                    p2[2] = EP[2] - WST + lAs;
                    p2[3] = p5[0];
                    p2[4] = p5[1];
                    p2[5] = p5[2];
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(BP2, BP3);
                    }
                    index = Convert.ToInt32((Math.Round(objRebarStairCaseDesign.GetDistTwoPs(p5, BP3) / dSp, 0) + 1));
                    DistributeBarsTwoPointsStairCase(BP3, p5, index, dBar, true, false);
                    M = M + index - 1;

                    if ((DG / own) > 0.30)
                    { lA = DG / own; }
                    else { lA = 0.30; }
                    l = lA;
                    p6 = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(BP5, BP4, l);
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(p5, p6);
                        Edg.color = ACAD_COLOR.acMagenta;
                    }
                    p2[6] = p6[0];
                    p2[7] = p6[1];
                    p2[8] = p6[2];
                    index = Convert.ToInt32((Math.Round(objRebarStairCaseDesign.GetDistTwoPs(p5, p6) / dSp, 0) + 1));
                    DistributeBarsTwoPointsStairCase(p6, p5, index, dBar, false, true);
                    M = M + index;

                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(p5, BP2);
                    }

                    BP2[0] = BP1[0];
                    BP2[1] = BP1[1] + lAs;
                    BP2[2] = SP[2] - WST + lAs;
                    BP3[0] = SP[0];
                    BP3[1] = SP[1];
                    BP3[2] = SP[2] - WST + lAs;
                    p5 = objRebarStairCaseDesign.GetIntersectPointTwoLines3D_Alternative(BP4, BP5, BP2, BP3);
                    p3[3] = p5[0];
                    p3[4] = p5[1];
                    p3[5] = p5[2];
                    if ((DG / own) > 0.30)
                    {
                        lA = DG / own;
                    }
                    else
                    { lA = 0.30; }
                    l = lA;
                    p6 = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(BP4, BP5, l);
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(p5, p6);
                        Edg.color = ACAD_COLOR.acMagenta;
                    }
                    p3[6] = p6[0];
                    p3[7] = p6[1];
                    p3[8] = p6[2];

                    index = Convert.ToInt32((Math.Round(objRebarStairCaseDesign.GetDistTwoPs(p5, p6) / dSp, 0) + 1));
                    DistributeBarsTwoPointsStairCase(p6, p5, index, dBar, false, false);
                    M = M + index - 1;

                    distcBarl = null;
                    if (reportMode == AutoCADUtil.ReportMode.BBS)
                    {
                        List<double> ss1 = new List<double>();
                        ss1.Add(0);
                        ss1.Add(0);
                        ss1.Add(WSW - 2 * dc);
                        ss1.Add(0);
                        distcBarl = ss1.ToArray();
                    }
                    if (DG / SLW > 0.15)
                    {
                        lA = DG / SLW;
                    }
                    else { lA = 0.15; }
                    l = lA;
                    p6 = TerrainLib.MathFunctions.GetPointDividing_TwoPoints_in_MN_Ratio3D(BP3, BP2, l);
                    if (reportMode == AutoCADUtil.ReportMode.CAD2D)
                    {
                        Edg = Program.objACAD.ActiveDocument.ModelSpace.AddLine(p5, p6);
                        Edg.color = ACAD_COLOR.acMagenta;

                        pL1 = Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(p1);
                        pL2 = Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(p2);
                        pL3 = Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(p3);
                        pL4 = Program.objACAD.ActiveDocument.ModelSpace.Add3DPoly(p4);
                    }
                    else if (reportMode == AutoCADUtil.ReportMode.BBS)
                    {
                        // In this branch the BBS shapes are rotated with false, while the Design
                        // branch here and the landing-at-start branch pass true.
                        AutoCADUtil.RotateObjAbtXYZAxes2D(ref p1, false);
                        p1 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(p1);
                        double[] cox = new double[p1.Length];
                        AutoCADUtil.ReverseCoords(p1, ref cox);
                        BarBendingScheduleOutputs.BBSStairCaseBars(Flights.FDRow.FN.ToString(), Flights.GP.ToString() + "(FLIGHT@1)", "#" + qsBarDia + "@" + qsSpacing, "Bottom Main Crank", dBar * 1000, nBars, cox, 1);

                        AutoCADUtil.RotateObjAbtXYZAxes2D(ref p2, false);
                        p2 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(p2);
                        double[] cox1 = new double[p2.Length];
                        AutoCADUtil.ReverseCoords(p2, ref cox1);
                        BarBendingScheduleOutputs.BBSStairCaseBars("", "", "#" + qsBarDia + "@" + qsSpacing, "End Landing Crank", dBar * 1000, nBars, cox1, 1);

                        AutoCADUtil.RotateObjAbtXYZAxes2D(ref p3, false);
                        p3 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(p3);
                        double[] cox2 = new double[p3.Length];
                        AutoCADUtil.ReverseCoords(p3, ref cox2);
                        BarBendingScheduleOutputs.BBSStairCaseBars("", "", "#" + qsBarDia + "@" + qsSpacing, "Start Landing Crank", dBar * 1000, nBars, cox2, 1);

                        AutoCADUtil.RotateObjAbtXYZAxes2D(ref p4, false);
                        p4 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(p4);
                        double[] cox3 = new double[p4.Length];
                        AutoCADUtil.ReverseCoords(p4, ref cox3);
                        BarBendingScheduleOutputs.BBSStairCaseBars("", "", "#" + qsBarDia + "@" + qsSpacing, "Start Landing Additional", dBar * 1000, nBars, cox3, 1);
                        BarBendingScheduleOutputs.BBSStairCaseBars("", "", "", "Distribution Bars", 8, M, distcBarl, 1);
                    }
                    else if (reportMode == AutoCADUtil.ReportMode.Design)
                    {
                        AutoCADUtil.RotateObjAbtXYZAxes2D(ref p1, true);
                        p1 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(p1);
                        double[] cox = new double[p1.Length];
                        AutoCADUtil.ReverseCoords(p1, ref cox);
                        DesignStairCaseOnHTMLCanvas(cN, cox, cMin, maxY, cS, false, "blue");

                        AutoCADUtil.RotateObjAbtXYZAxes2D(ref p2, true);
                        p2 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(p2);
                        double[] cox1 = new double[p2.Length];
                        AutoCADUtil.ReverseCoords(p2, ref cox1);
                        DesignStairCaseOnHTMLCanvas(cN, cox1, cMin, maxY, cS, false, "blue");

                        AutoCADUtil.RotateObjAbtXYZAxes2D(ref p3, true);
                        p3 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(p3);
                        double[] cox2 = new double[p3.Length];
                        AutoCADUtil.ReverseCoords(p3, ref cox2);
                        DesignStairCaseOnHTMLCanvas(cN, cox2, cMin, maxY, cS, false, "blue");

                        AutoCADUtil.RotateObjAbtXYZAxes2D(ref p4, true);
                        p4 = TerrainLib.MathFunctions.Convert3Dto2DCoordinates(p4);
                        double[] cox3 = new double[p4.Length];
                        AutoCADUtil.ReverseCoords(p4, ref cox3);
                        DesignStairCaseOnHTMLCanvas(cN, cox3, cMin, maxY, cS, false, "blue");
                    }
                }
            }

            catch
            {
            }
        }

        /// <summary>
        /// Draws one bar shape on the shared 'Staircase Geometry' canvas. The scale is ceil(200 /
        /// m) × extraScale, where m is the largest L of the active StairCase lines times 1.15,
        /// rounded up. Worked case: a largest L of 3.4 gives m = 4 and scale 50. With no matching
        /// lines m is 0 and the scale is infinite. Coords is changed in place: each shape is
        /// shifted to its own minimum x and maximum y, flipped so y grows downward, and offset by
        /// 3. The canvas is opened only while CanvasCount is 0.
        /// </summary>
        public void DesignStairCaseBars(double BarDia, double[] Coords, int extraScale)
        {
            try
            {
                double scaleBar = 0;
                int i = 0;
                int j = 0;
                double CanvasH = 0, CanvasW = 0;

                string laBBS = null;
                double maxX = double.MinValue,
                    maxY = double.MinValue,
                    minX = double.MaxValue,
                    minY = double.MaxValue;
                string cN1 = "Staircase Geometry";
                double minBeamLen = 0;
                BuildingDBase.LINERow drLine;
                // The Select keeps rows with Cat 'StairCase' and ACT 1. minBeamLen ends up holding
                // the largest L found.
                foreach (System.Data.DataRow dr in ProESTMDI.ME.dsbuildingDBase.LINE.Select("Cat='StairCase' AND ACT=1"))
                {
                    drLine = (BuildingDBase.LINERow)dr;
                    if (minBeamLen < drLine.L)
                    {
                        minBeamLen = drLine.L;
                    }
                }
                minBeamLen = Math.Ceiling(minBeamLen * (double)1.15);
                scaleBar = 50;
                for (i = 0; i < Coords.Length; i += 2)
                {
                    Coords[i] = Coords[i];
                    Coords[i + 1] = Coords[i + 1];
                    if (maxX < Coords[i]) { maxX = Coords[i]; }
                    if (maxY < Coords[i + 1]) { maxY = Coords[i + 1]; }

                    if (minX > Coords[i]) { minX = Coords[i]; }
                    if (minY > Coords[i + 1]) { minY = Coords[i + 1]; }
                }
                i = 0;
                j = 0;
                double[] Orient = null;
                double L = 0, V = 0, V1 = 0, LL = 0;
                for (i = 0; i < Coords.Length - 2; i += 2)
                {
                    if (i != Coords.Length - 4)
                    {
                        Orient = new double[] { Coords[i], Coords[i + 1] };
                        V = TerrainLib.MathFunctions.GetAngleinDegreesOfLine2D(Orient, new double[] { Coords[i + 2], Coords[i + 3] });
                        Orient = new double[] { Coords[i + 2], Coords[i + 3] };
                        V1 = TerrainLib.MathFunctions.GetAngleinDegreesOfLine2D(Orient, new double[] { Coords[i + 4], Coords[i + 5] });
                    }
                    L = L + Math.Round(TerrainLib.MathFunctions.GetDistTwoPts2D(new double[] { Coords[i], Coords[i + 1] }, new double[] { Coords[i + 2], Coords[i + 3] }), 2);
                    LL = LL + Math.Round(TerrainLib.MathFunctions.GetDistTwoPts2D(new double[] { Coords[i], Coords[i + 1] }, new double[] { Coords[i + 2], Coords[i + 3] }), 2);
                    if (!((V == V1) && i != Coords.Length - 4))
                    {
                        laBBS = laBBS + LL * 1000 + "; ";
                        LL = 0;
                    }
                }
                laBBS = laBBS + (L * 1000).ToString(" [Total: 000]");
                scaleBar = Math.Ceiling(200 / minBeamLen) * extraScale;
                for (i = 0; i < Coords.Length; i += 2)
                {
                    Coords[i] = (Coords[i] - minX) * scaleBar + 3;
                    Coords[i + 1] = -(Coords[i + 1] - maxY) * scaleBar + 3;
                }
                CanvasH = 250;
                // The canvas width follows the shape's y range, e.g. 50 × 1.8 + 6 = 96, which is
                // raised to the minimum of 100; the height is fixed at 250. Both matter only on
                // the call that opens the canvas.
                CanvasW = Math.Ceiling(scaleBar * (maxY - minY)) + 6;
                if (CanvasW < 100) { CanvasW = 100; }
                if (CanvasCount == 0)
                {
                    HTMLUtil.HTMLConvas(cN1, CanvasH, CanvasW, "", "", "", "");
                }
                CanvasCount = CanvasCount + 1;
                HTMLUtil.HTMLBarShape(cN1, Coords);
            }
            catch { }
        }

        /// <summary>
        /// Fits a canvas to one shape without changing its coordinates. It returns the shape's
        /// minimum x and maximum y, and the scale ceil(200 / m) × extraScale, with m found as in
        /// DesignStairCaseBars. It also sets the width to 250 and the height to ceil(scale × y
        /// range) + 6, at least 100. Callers pass these values to DesignStairCaseOnHTMLCanvas for
        /// every later shape, so all shapes share one scale and origin. On an exception the outputs
        /// keep whatever had been assigned, for example sf 50.
        /// </summary>
        public void GetStairCaseConvasScale(double BarDia, double[] Coords, ref double sf, ref double minX, ref double maxY, double extraScale, ref double CanvasH, ref double CanvasW)
        {
            try
            {
                int i = 0;
                int j = 0;
                string laBBS = null;
                double maxX = double.MinValue,
                    minY = double.MaxValue;
                maxY = double.MinValue;
                minX = double.MaxValue;
                double minBeamLen = 0;
                BuildingDBase.LINERow drLine;
                foreach (System.Data.DataRow dr in ProESTMDI.ME.dsbuildingDBase.LINE.Select("Cat='StairCase' AND ACT=1"))
                {
                    drLine = (BuildingDBase.LINERow)dr;
                    if (minBeamLen < drLine.L) { minBeamLen = drLine.L; }
                }
                minBeamLen = Math.Ceiling(minBeamLen * (double)1.15);
                sf = 50;
                for (i = 0; i < Coords.Length; i += 2)
                {
                    Coords[i] = Coords[i];
                    Coords[i + 1] = Coords[i + 1];
                    if (maxX < Coords[i]) { maxX = Coords[i]; }
                    if (maxY < Coords[i + 1]) { maxY = Coords[i + 1]; }
                    if (minX > Coords[i]) { minX = Coords[i]; }
                    if (minY > Coords[i + 1]) { minY = Coords[i + 1]; }
                }
                i = 0;
                j = 0;
                double[] Orient = null;
                double L = 0, V = 0, V1 = 0, LL = 0;
                for (i = 0; i < Coords.Length - 2; i += 2)
                {
                    if (i != Coords.Length - 4)
                    {
                        Orient = new double[] { Coords[i], Coords[i + 1] };
                        V = TerrainLib.MathFunctions.GetAngleinDegreesOfLine2D(Orient, new double[] { Coords[i + 2], Coords[i + 3] });
                        Orient = new double[] { Coords[i + 2], Coords[i + 3] };
                        V1 = TerrainLib.MathFunctions.GetAngleinDegreesOfLine2D(Orient, new double[] { Coords[i + 4], Coords[i + 5] });
                    }
                    L = L + Math.Round(TerrainLib.MathFunctions.GetDistTwoPts2D(new double[] { Coords[i], Coords[i + 1] }, new double[] { Coords[i + 2], Coords[i + 3] }), 2);
                    LL = LL + Math.Round(TerrainLib.MathFunctions.GetDistTwoPts2D(new double[] { Coords[i], Coords[i + 1] }, new double[] { Coords[i + 2], Coords[i + 3] }), 2);
                    if (!((V == V1) && i != Coords.Length - 4))
                    {
                        laBBS = laBBS + LL * 1000 + "; ";
                        LL = 0;
                    }
                }
                laBBS = laBBS + (L * 1000).ToString(" [Total: 000]");

                sf = Math.Ceiling(200 / minBeamLen) * extraScale;
                CanvasW = 250;
                CanvasH = Math.Ceiling(sf * (maxY - minY)) + 6;
                if (CanvasH < 100) { CanvasH = 100; }
            }
            catch { }
        }

        /// <summary>
        /// Maps x to (x − minX) × sf + 3 and y to (maxY − y) × sf + 3, which puts the top-left of
        /// the box 3 units in and makes y grow downward, then draws the shape. Coords is changed in
        /// place. Worked case: minX 0, maxY 2 and sf 40 map (1, 1.5) to (43, 23).
        /// </summary>
        public void DesignStairCaseOnHTMLCanvas(string CN, double[] Coords, double minX, double maxY, double sf)
        {
            try
            {
                for (int i = 0; i < Coords.Length; i += 2)
                {
                    Coords[i] = (Coords[i] - minX) * sf + 3;
                    Coords[i + 1] = -(Coords[i + 1] - maxY) * sf + 3;
                }
                HTMLUtil.HTMLBarShape(CN, Coords);
            }
            catch { }
        }
        /// <summary>
        /// Uses the same mapping as the five-argument overload, then draws with the closed flag, a
        /// 0.75 argument and the given colour.
        /// </summary>
        public void DesignStairCaseOnHTMLCanvas(string CN, double[] Coords, double minX, double maxY, double sf, bool IsColsed, string Color)
        {
            try
            {
                for (int i = 0; i < Coords.Length; i += 2)
                {
                    Coords[i] = (Coords[i] - minX) * sf + 3;
                    Coords[i + 1] = -(Coords[i + 1] - maxY) * sf + 3;
                }
                HTMLUtil.HTMLBarShape(CN, Coords, IsColsed, .75, false, Color);
            }
            catch { }
        }

        /// <summary>
        /// Places Nr bar sections evenly from Sp1 to ep1, shifted by dBar up (IsTop) or down in z.
        /// Each is a circle of diameter |dBar| in the active drawing, turned a quarter turn
        /// (2·Atan(1) = π/2) about a line through its centre parallel to y. The point at ep1 gets a
        /// circle only when IsLastBar is true. An Nr below 2 is raised to 2, and no report mode is
        /// checked. Worked case: Nr 4 from y 0 to 0.3 gives 0, 0.1, 0.2 and 0.3.
        /// </summary>
        public void DistributeBarsTwoPointsStairCase(double[] Sp1, double[] ep1, int Nr, double dBar, bool IsTop, bool IsLastBar)
        {
            try
            {
                int I = 0;
                AcadCircle AcCrl = null;
                double[] cnt = new double[3];
                double[] LBP = new double[3];

                if (Nr < 2) { Nr = 2; }
                for (I = 0; I <= Nr - 1; I++)
                {
                    cnt[0] = Sp1[0] - (Sp1[0] - ep1[0]) * (I / Convert.ToDouble(Nr - 1));
                    cnt[1] = Sp1[1] - (Sp1[1] - ep1[1]) * (I / Convert.ToDouble(Nr - 1));
                    if (!IsTop)
                    {
                        cnt[2] = Sp1[2] - (Sp1[2] - ep1[2]) * (I / Convert.ToDouble(Nr - 1)) - dBar;
                    }
                    else
                    {
                        cnt[2] = Sp1[2] - (Sp1[2] - ep1[2]) * (I / Convert.ToDouble(Nr - 1)) + dBar;
                    }
                    if (I != Nr - 1)
                    {
                        AcCrl = Program.objACAD.ActiveDocument.ModelSpace.AddCircle(cnt, Math.Abs(dBar) / 2);
                        LBP[0] = cnt[0];
                        LBP[1] = cnt[1] + 1;
                        LBP[2] = cnt[2];
                        AcCrl.Rotate3D(cnt, LBP, 2 * Math.Atan(1));
                    }
                    else
                    {
                        if (IsLastBar)
                        {
                            AcCrl = Program.objACAD.ActiveDocument.ModelSpace.AddCircle(cnt, Math.Abs(dBar) / 2);
                            LBP[0] = cnt[0];
                            LBP[1] = cnt[1] + 1;
                            LBP[2] = cnt[2];
                            AcCrl.Rotate3D(cnt, LBP, 2 * Math.Atan(1));
                        }
                    }
                }
            }
            catch { }
        }

        /// <summary>
        /// Returns the largest x (when IsX is true) or y of a flat x,y list, starting from the
        /// first pair and comparing each later pair. Worked case: [1,5, 3,2, 2,7] gives x 3 and y
        /// 7. An empty array fails on the first read, and the exception is thrown again.
        /// </summary>
        public double MaxOrdinate(double[] Coords, bool IsX)
        {
            try
            {
                double maxVal = 0;
                int i = 0;
                if (IsX)
                {
                    maxVal = Coords[0];
                }
                else
                {
                    maxVal = Coords[1];
                }
                for (i = 0; i < Coords.Length - 2; i += 2)
                {
                    if (IsX)
                    {
                        if (Coords[i + 2] > maxVal)
                        {
                            maxVal = Coords[i + 2];
                        }
                    }
                    else
                    {
                        if (Coords[i + 3] > maxVal)
                        {
                            maxVal = Coords[i + 3];
                        }
                    }
                }
                return maxVal;
            }
            catch (Exception ex) { throw ex; }
        }
        /// <summary>
        /// The list form of the same scan, with the same starting pair and the same behaviour on an
        /// empty list.
        /// </summary>
        public double MaxOrdinate(List<double> Coords, bool IsX)
        {
            try
            {
                double maxVal = 0;
                int i = 0;
                if (IsX)
                {
                    maxVal = Coords[0];
                }
                else
                {
                    maxVal = Coords[1];
                }
                for (i = 0; i < Coords.Count - 2; i += 2)
                {
                    if (IsX)
                    {
                        if (Coords[i + 2] > maxVal)
                        {
                            maxVal = Coords[i + 2];
                        }
                    }
                    else
                    {
                        if (Coords[i + 3] > maxVal)
                        {
                            maxVal = Coords[i + 3];
                        }
                    }
                }
                return maxVal;
            }
            catch (Exception ex) { throw ex; }
        }
        /// <summary>
        /// Returns the smallest x or y by the same scan; the example above gives x 1 and y 2.
        /// </summary>
        public double MinOrdinate(double[] Coords, bool IsX)
        {
            try
            {
                double minVal = 0;
                int i = 0;
                if (IsX)
                {
                    minVal = Coords[0];
                }
                else
                {
                    minVal = Coords[1];
                }
                for (i = 0; i < Coords.Length - 2; i += 2)
                {
                    if (IsX)
                    {
                        if (Coords[i + 2] < minVal)
                        {
                            minVal = Coords[i + 2];
                        }
                    }
                    else
                    {
                        if (Coords[i + 3] < minVal)
                        {
                            minVal = Coords[i + 3];
                        }
                    }
                }
                return minVal;
            }
            catch (Exception ex) { throw ex; }
        }

        /// <summary>
        /// The list form of the minimum scan.
        /// </summary>
        public double MinOrdinate(List<double> Coords, bool IsX)
        {
            try
            {
                double minVal = 0;
                int i = 0;
                if (IsX)
                {
                    minVal = Coords[0];
                }
                else
                {
                    minVal = Coords[1];
                }
                for (i = 0; i < Coords.Count - 2; i += 2)
                {
                    if (IsX)
                    {
                        if (Coords[i + 2] < minVal)
                        {
                            minVal = Coords[i + 2];
                        }
                    }
                    else
                    {
                        if (Coords[i + 3] < minVal)
                        {
                            minVal = Coords[i + 3];
                        }
                    }
                }
                return minVal;
            }
            catch (Exception ex) { throw ex; }
        }

        /// <summary>
        /// Keeps the y and z of each x,y,z point and drops x, which suits profiles drawn in a plane
        /// of constant x. The output has two values for every three, e.g. (1,2,3, 4,5,6) → (2,3,
        /// 5,6). The loop bound is the upper index, and it still reaches the start of the last
        /// point.
        /// </summary>
        public void Covert3dCoordsTo2DCoords(double[] Coords3D, ref double[] Coords2D)
        {
            try
            {
                Coords2D = new double[((Coords3D.GetUpperBound(0) + 1) * 2) / 3];

                int j = 0;
                int k = 0;
                for (j = 0; j < Coords3D.GetUpperBound(0); j += 3)
                {
                    Coords2D[k] = Coords3D[j + 1];
                    Coords2D[k + 1] = Coords3D[j + 2];
                    k += 2;
                }
            }
            catch { }
        }

        /// <summary>
        /// Finds a uniform scale that fits Coords on a canvas with a 10-unit margin: the smaller of
        /// (CNW − 10) / x range and (CNH − 10) / y range. Worked case: a 250 × 100 canvas with x
        /// range 4 and y range 2 gives 60 and 45, so 45. A zero range makes its ratio infinite, and
        /// the other ratio is used. O receives |min x| and |max y|.
        /// </summary>
        public void ConavsGetScaleUniform(double[] O, ref double DSF, double CNW, double CNH, double[] Coords)
        {
            try
            {
                double SufaceAspLen = 0, StripAspLength = 0, StripAspWidth = 0, maxY = 0, minY = 0;
                StripAspLength = MaxOrdinate(Coords, true);
                SufaceAspLen = MinOrdinate(Coords, true);
                maxY = MaxOrdinate(Coords, false);
                minY = MinOrdinate(Coords, false);
                StripAspWidth = (CNH - 10) / (maxY - minY);
                DSF = (CNW - 10) / (StripAspLength - SufaceAspLen);
                if (!(DSF < StripAspWidth)) { DSF = StripAspWidth; }
                O[0] = Math.Abs(SufaceAspLen);
                O[1] = Math.Abs(maxY);
            }
            catch { }
        }

        /// <summary>
        /// Computes the same scale, and also returns the minimum x and maximum y through MinX and
        /// MaxY.
        /// </summary>
        public void ConavsGetScaleUniform(double[] O, ref double DSF, double CNW, double CNH, double[] Coords, ref double MinX, ref double MaxY)
        {
            try
            {
                double StripAspLength = 0, StripAspWidth = 0, minY = 0;
                StripAspLength = MaxOrdinate(Coords, true);
                MinX = MinOrdinate(Coords, true);
                MaxY = MaxOrdinate(Coords, false);
                minY = MinOrdinate(Coords, false);
                StripAspWidth = (CNH - 10) / (MaxY - minY);
                DSF = (CNW - 10) / (StripAspLength - MinX);
                if (!(DSF < StripAspWidth)) { DSF = StripAspWidth; }
                O[1] = Math.Abs(MaxY);
                O[0] = Math.Abs(MinX);
            }
            catch { }
        }

        /// <summary>
        /// For a load w·(x/s)^e over a spread s, the area is w·s / (e+1) and the moment about the
        /// start is w·s² / (e+2); the method returns the moment. The centroid is Moment / Area from
        /// the start for an increasing load, and s minus that for a decreasing one. Worked case: w
        /// 6, s 3 and e 1 give area 9, moment 18 and centroid 2 or 1.
        /// </summary>
        public double CalculateEquationAreaMomentsGross(double w, double s, double e, double Area, double Centroid, LoadorForce.Variation Rate)
        {
            double Moment = 0, DR = 0;
            try
            {
                double qqq = 0, qq1 = 0;
                qqq = w / Math.Pow(s, e);
                qq1 = qqq * Math.Pow(s, e);
                Area = qqq * Math.Pow(s, e + 1) / (e + 1);
                Moment = qqq * Math.Pow(s, e + 2) / (e + 2);
                if (Rate == LoadorForce.Variation.Increasing)
                {
                    Centroid = Moment / Area;
                }
                else
                {
                    Centroid = s - Moment / Area;
                }
            }
            catch { }
            DR = Moment;
            return DR;
        }

        /// <summary>
        /// Stores one load in row LoadID of Loads, with the columns in the order magnitude,
        /// location, spread, pattern code, direction, rate code, exponent, and writes its report
        /// rows. The direction arrives in radians and is printed in degrees as rad × 180 / π, with
        /// π = 4·Atan(1): 3π/2 → 270. A LoadID beyond the table's rows throws on the first write;
        /// the catch swallows it, so neither the row nor the report lines are written.
        /// </summary>
        public void AddLoad(double Magnitude, double Location, double LengthOfSpread, LoadorForce.LoadingPattern Pattern, double Direction, LoadorForce.Variation Rate, double EqExponent, int LoadID, ref double[,] Loads)
        {
            try
            {
                Loads[LoadID, 0] = Magnitude;
                Loads[LoadID, 1] = Location;
                Loads[LoadID, 2] = LengthOfSpread;
                Loads[LoadID, 3] = Convert.ToInt32(Pattern);
                Loads[LoadID, 4] = Direction;
                Loads[LoadID, 5] = Convert.ToInt32(Rate);
                Loads[LoadID, 6] = EqExponent;
                HTMLUtil.WriteHTMLHeaderBoldRow("Load No: " + (LoadID + 1), "blue");
                HTMLUtil.WriteHTMLRow("Loading Pattern", "", "L Ty", Convert.ToString(Pattern), "", "Pt = 1; UDL = 2; TDL = 3; VDL= 4");

                if (Pattern == LoadorForce.LoadingPattern.PointLoad)
                {
                    HTMLUtil.WriteHTMLRow("Point Load Load ", "", "P", Convert.ToString(Magnitude), "kN", "");
                }
                else
                {
                    HTMLUtil.WriteHTMLRow("Distributed Load", "", "w", Convert.ToString(Magnitude), "kN/m", "");
                }
                HTMLUtil.WriteHTMLRow("Start Location", "", "a", Convert.ToString(Location), "m", "");
                HTMLUtil.WriteHTMLRow("Length of Spread", "", "s", Convert.ToString(LengthOfSpread), "m", "");
                HTMLUtil.WriteHTMLRow("Direction", "", "Direction", Convert.ToString(Math.Round(Direction * 180 / (4 * (Math.Atan(1))), 0)), "Deg", "");
                HTMLUtil.WriteHTMLRow("Increasing/Decreasing ", "", "Rate", Convert.ToString(Rate), "", "1: None, 2: Increasing, 3: Decreasing");
                HTMLUtil.WriteHTMLRow("Equation exponent ", "", "Eq", Convert.ToString(EqExponent), "", "For example Eq=1 for y=mx+b AND Eq=3 for y=cx^3");
            }
            catch { }
        }
        /// <summary>
        /// Writes the report rows for each load already in the list, without load numbers and with
        /// the angle printed as its integer part.
        /// </summary>
        public void AddLoad(List<LoadorForce> lstLoadsAndForces)
        {
            foreach (LoadorForce LF in lstLoadsAndForces)
            {
                HTMLUtil.WriteHTMLRow("Loading Pattern", "", "L Ty", Convert.ToString(LF.Pattern), "", "");
                HTMLUtil.WriteHTMLRow("Load/Magnitude", "", "p/w/w", Convert.ToString(LF.Magnitude), "", "");
                HTMLUtil.WriteHTMLRow("Start Location", "", "a", Convert.ToString(LF.Location), "m", "");
                HTMLUtil.WriteHTMLRow("Length of Spread", "", "s", Convert.ToString(LF.LengthOfSpread), "m", "");
                HTMLUtil.WriteHTMLRow("Direction", "", "Direction", Convert.ToString((int)LF.Angle), "", "");
                HTMLUtil.WriteHTMLRow("Increasing/Decreasing ", "", "Rate", Convert.ToString(LF.Rate), "", "1: None, 2: Increasing, 3: Decreasing");
                HTMLUtil.WriteHTMLRow("Equation exponent", "", "Eq", Convert.ToString(LF.Exponent), "", "For example Eq=1 for y=mx+b AND Eq=3 for y=cx^3");
            }
        }

        /// <summary>
        /// Returns the intersection of the line through p1 and p2 with the line through p3 and p4
        /// as p3 + s·(p4 − p3). In one coordinate plane s = (Y·U − S·V) / (V·W − Z·U), where U,V
        /// and W,Z are the two lines' direction components and S,Y the offset p3 − p1. This is done
        /// for the x–y, x–z and y–z planes in turn, and the last one sets s. Stair profile points
        /// share one x, so there the y–z plane has the nonzero denominator. Worked case: p1
        /// (0,0,0), p2 (0,2,2), p3 (0,0,1), p4 (0,2,1) gives s = 0.5 and (0,1,1).
        /// </summary>
        public double[] GetIntersectPointTwoLines3D_Alternative(double[] p1, double[] p2, double[] p3, double[] p4)
        {
            double[] cu = new double[3];
            double ceS = 0, ceU = 0, ceV = 0, ceW = 0, ceX = 0, ceY = 0, ceZ = 0, ceOne = 0, ceTwo = 0,
                ceThree = 0,
                ceFour = 0,
                ceFive = 0,
                ceSix = 0,
                ceSeven = 0,
                ceEight = 0,
                ceNine = 0,
                ceTen = 0,
                ceEleven = 0,
                ceTwelve = 0;
            try
            {
                ceX = 0;
                ceOne = p1[0];
                ceTwo = p2[0];
                ceThree = p3[0];
                ceFour = p4[0];
                ceFive = p1[1];
                ceSix = p2[1];
                ceSeven = p3[1];
                ceEight = p4[1];
                ceNine = p1[2];
                ceTen = p2[2];
                ceEleven = p3[2];
                ceTwelve = p4[2];
                ceU = ceTwo - ceOne;
                ceV = ceSix - ceFive;
                ceW = ceFour - ceThree;
                ceZ = ceEight - ceSeven;
                ceS = ceThree - ceOne;
                ceY = ceSeven - ceFive;
                try { ceX = (ceY * ceU - ceS * ceV) / (ceV * ceW - ceZ * ceU); }
                catch { }
                ceV = ceTen - ceNine;
                ceZ = ceTwelve - ceEleven;
                ceY = ceEleven - ceNine;
                try { ceX = (ceY * ceU - ceS * ceV) / (ceV * ceW - ceZ * ceU); }
                catch { }

                ceU = ceSix - ceFive;
                ceW = ceEight - ceSeven;
                ceS = ceSeven - ceFive;
                try { ceX = (ceY * ceU - ceS * ceV) / (ceV * ceW - ceZ * ceU); }
                catch { }
                cu[0] = ceX * (ceFour - ceThree) + ceThree;
                cu[1] = ceX * (ceEight - ceSeven) + ceSeven;
                cu[2] = ceX * (ceTwelve - ceEleven) + ceEleven;
            }
            catch { }
            return cu;
        }

        /// <summary>
        /// Writes the resultant of load row i of Loads into row i of Fx: the force in column 0 and
        /// its chainage in column 1. The pattern codes follow the text AddLoad prints. Code 1 is a
        /// point load, P·Sin(direction) at its location. Code 2 is uniform, w·s·Sin at the middle
        /// of the spread. Code 3 is triangular, w·s / 2·Sin at 2/3 of the spread when the rate code
        /// is 2, otherwise at 1/3. Worked case: a uniform load w 10 over 3 m from 1 m at 3π/2 gives
        /// −30 at 2.5. Any other code leaves Fx unchanged.
        /// </summary>
        public void CalculateReactions(double[,] Loads, int i, double[,] Fx, double Total)
        {
            double I = 0, d = 0;
            try
            {
                if (Loads[i, 3] == 1)
                {
                    Fx[i, 0] = Loads[i, 0] * Math.Sin(Loads[i, 4]);
                    Fx[i, 1] = Loads[i, 1];
                }
                else if (Loads[i, 3] == 2)
                {
                    Fx[i, 0] = Loads[i, 0] * Loads[i, 2] * Math.Sin(Loads[i, 4]);
                    Fx[i, 1] = Loads[i, 1] + Loads[i, 2] / 2;
                }
                else if (Loads[i, 3] == 3)
                {
                    if (Loads[i, 5] == 2)
                    {
                        Fx[i, 0] = (Loads[i, 0] * Loads[i, 2] / 2) * Math.Sin(Loads[i, 4]);
                        Fx[i, 1] = Loads[i, 1] + (2.0 / 3.0) * Loads[i, 2];
                    }
                    else
                    {
                        Fx[i, 0] = (Loads[i, 0] * Loads[i, 2] / 2) * Math.Sin(Loads[i, 4]);
                        Fx[i, 1] = Loads[i, 1] + (1.0 / 3.0) * Loads[i, 2];
                    }
                }
                else if (Loads[i, 3] == 4)
                {
                    I = 0; d = 0;
                    if (Loads[i, 5] == 2)
                    {
                        CalculateEquationAreaMomentsGross(Loads[i, 0], Loads[i, 2], Loads[i, 6], I, d, LoadorForce.Variation.Increasing);
                        Fx[i, 0] = I * Math.Sin(Loads[i, 4]);
                        Fx[i, 1] = Loads[i, 1] + d;
                    }
                    else
                    {
                        CalculateEquationAreaMomentsGross(Loads[i, 0], Loads[i, 2], Loads[i, 6], I, d, LoadorForce.Variation.Decreasing);
                        Fx[i, 0] = I * Math.Sin(Loads[i, 4]);
                        Fx[i, 1] = Loads[i, 1] + d;
                    }
                }
                Total = Total + Fx[i, 0];
            }
            catch { }
        }
        #endregion
    }
}
