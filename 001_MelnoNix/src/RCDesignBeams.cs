/*
 * Designs one rectangular reinforced concrete beam and writes every step, with its formula text
 * and result, as rows of a report through HTMLUtil. BeamDesign drives the run. It fixes the
 * section and material values, converts them, packs them into a 30-row parameter table with
 * DesignParameters, gets shear, moment and deflection ordinate lists from RebarBeamAnalysis, then
 * runs the flexure, shear, slenderness, deflection and crack width checks in that order.
 * DesignFlexure passes its results back through a name/value table that grows by one column per
 * entry, and BeamDesign later looks them up by name. The deflection path chains
 * DeflectionShortTerm, DeflectionShrinkage and DeflectionCreep, which share moments of inertia
 * through ref parameters, while the sq-prefixed methods are separate beam, column and confinement
 * rules that BeamDesign does not call.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Microsoft.VisualBasic;
using GardeniaBeam.ReBarV831;
namespace MelnoNix
{
    public class RCDesignBeams
    {
        /// <summary>
        /// Support category of the span. It selects the basic span to effective depth ratio in
        /// DeflectionChecks, the k3 constant in DeflectionShrinkage, the slenderness branch and the
        /// label written into parameter table row 28.
        /// </summary>
        public enum BeamType : int
        {
            SimplySupported = 0,
            ContinuousOneEnd = 1,
            ContinuousBothEnds = 2,
            Cantilever = 3,
        }

        /// <summary>
        /// Groups the data of one stirrup: leg count, bar diameter, hook type, anchorage code,
        /// minimum anchorage length and a list of dimensions.
        /// </summary>
        public struct Stirrup
        {
            public int stLegs;
            public GARDENIA.UnitSystems.Length stDia;
            public string stHookType;
            public int stAnchorage;
            public GARDENIA.UnitSystems.Length stAnchMinLength;
            public double[] stDims;
        }

        /// <summary>
        /// Takes the span L in its own unit, the load list and the two end supports. Everything
        /// else about the section and materials is set inside, and the only output is the report
        /// written through HTMLUtil. The outer catch absorbs any failure, so a step that throws
        /// ends the run silently and leaves the report cut short at that step.
        /// </summary>
        public static void BeamDesign(GARDENIA.UnitSystems.Length L, List<LoadorForce> Loads, RebarBeamAnalysis.Support SC1, RebarBeamAnalysis.Support SC2)
        {
            //'Assumptions
            //'===========
            //'For shear Checks
            //'1] shear stirrup dia maintained constant
            //'2] bent up bars are not considered for shear checks
            //'

            try
            {

                // Reads the first row of the General and StairCaseSpec option tables. Material
                // strengths, moduli and safety factors come from General, and the clear cover
                // comes from StairCaseSpec.
                DBOptions.GeneralRow generalRow = ProESTMDI.ME.dsReBarOptions.General[0];
                DBOptions.StairCaseSpecRow stairSpec = ProESTMDI.ME.dsReBarOptions.StairCaseSpec[0];
                bool IsBeam = false;
                object[,] X = null;
                var YGrdConc = default(GARDENIA.UnitSystems.Stress);
                double gc = 0;
                var EMcon = default(GARDENIA.UnitSystems.Stress);
                var YGrdSteel = default(GARDENIA.UnitSystems.Stress);
                double gs = 0;
                double gl = 0;
                var EMsteel = default(GARDENIA.UnitSystems.Stress);
                var YB = default(GARDENIA.UnitSystems.Length);
                var eDepth = default(GARDENIA.UnitSystems.Length);
                var dc = default(GARDENIA.UnitSystems.Length);
                var YD = default(GARDENIA.UnitSystems.Length);
                var Astm = default(GARDENIA.UnitSystems.Area);
                var Ascm = default(GARDENIA.UnitSystems.Area);
                var ptt = default(GARDENIA.UnitSystems.Percentage);
                var ptc = default(GARDENIA.UnitSystems.Percentage);
                var EGrConWtConc = default(GARDENIA.UnitSystems.Weight);
                var ESteelWt = default(GARDENIA.UnitSystems.Weight);
                var mainBarDia = default(GARDENIA.UnitSystems.Length);
                GARDENIA.UnitSystems.UnitSystem inSys;
                GARDENIA.UnitSystems.UnitSystem outSys;
                List<double> ShrArray = new List<double>();
                List<double> BMArray = new List<double>();
                List<double> DeflArray = new List<double>();
                var YMstirrup = default(GARDENIA.UnitSystems.Stress);
                var s_bar = default(GARDENIA.UnitSystems.Length);
                var Sv = default(GARDENIA.UnitSystems.Length);
                var MINSv = default(GARDENIA.UnitSystems.Length);
                int Legs = 0;
                bool IsBentUp = false;
                bool IsSlab = false;
                bool IsTwoWay = false;
                var YLst = default(GARDENIA.UnitSystems.Length);
                var AsReq = default(GARDENIA.UnitSystems.Area);
                var AsProv = default(GARDENIA.UnitSystems.Area);
                var Ms = default(GARDENIA.UnitSystems.Moment);
                double MomCon = 0;
                var fs = default(GARDENIA.UnitSystems.Stress);
                var inLength = default(GARDENIA.UnitSystems.Length);
                double CCft = 0;
                BeamType BeamTy = BeamType.SimplySupported;
                GARDENIA.UnitSystems.Length[] Wcr = null;
                var x = default(GARDENIA.UnitSystems.Length);
                var EWcrLst = default(GARDENIA.UnitSystems.Length);
                var eLength = default(GARDENIA.UnitSystems.Length);
                string txtCheck = null;
                object[,] Y = null;

                IsBeam = true;
                // Both unit systems are built from the same SI definition, and every conversion
                // below is handed this same pair.
                inSys = GARDENIA.UnitSystems.DefineSystemSI();
                outSys = GARDENIA.UnitSystems.DefineSystemSI();

                // Y starts as 5 rows by one empty column. Each AddDerivedParameter call fills the
                // last column (row 0 name, 1 value, 2 unit text, 3 length unit, 4 force unit) and
                // then appends a new empty column, so after n entries Y has n + 1 columns and the
                // last one is empty.
                Y = new object[5, 1];

                HTMLUtil.WriteHTMLHeaderRow("", "");
                HTMLUtil.WriteHTMLHeaderRow("BEAM GEOMETRY", "blue");

                // The section is fixed here at 250 mm wide and 400 mm deep. Only the span, the
                // loads and the supports come from the caller.
                YB.value = 250;
                YB.Unit = GARDENIA.UnitSystems.LengthUnits.mm; // 'Width of beam
                YD.value = 400;
                YD.Unit = GARDENIA.UnitSystems.LengthUnits.mm; // 'Total depth of beam
                // Clear cover in mm, taken from the stair-case options row.
                dc.value = stairSpec.DC;
                dc.Unit = GARDENIA.UnitSystems.LengthUnits.mm; //'clear cover of concrete

                mainBarDia.value = 20;
                mainBarDia.Unit = GARDENIA.UnitSystems.LengthUnits.mm;   // 'main bar dia
                mainBarDia = GARDENIA.UnitSystems.ConvertLength(mainBarDia.value, GARDENIA.UnitSystems.LengthUnits.mm, GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys);

                // '#### ################### Convert to defined Unit SystemS ############

                L = GARDENIA.UnitSystems.ConvertLength(L.value, L.Unit, GARDENIA.UnitSystems.LengthUnits.m, inSys, outSys);
                YB = GARDENIA.UnitSystems.ConvertLength(YB.value, YB.Unit, GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys); // 'Width of beam
                YD = GARDENIA.UnitSystems.ConvertLength(YD.value, YD.Unit, GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys); // 'Total depth of beam
                dc.value = stairSpec.DC; // 'clear cover of concrete
                dc = GARDENIA.UnitSystems.ConvertLength(dc.value, dc.Unit, GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys); // 'clear cover of concrete

                eDepth.Unit = YD.Unit;
                // Effective depth is overall depth minus cover minus half the main bar: with a 25
                // mm cover, 400 - 25 - 10 = 365 mm. It is computed after the conversions above so
                // that all three parts share one unit.
                eDepth.value = YD.value - dc.value - mainBarDia.value / 2; // 'effective depth
                eDepth = GARDENIA.UnitSystems.ConvertLength(eDepth.value, eDepth.Unit, GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys);

                // gs and gc are the steel and concrete safety factors from the options. They reach
                // the flexure formulas through parameter table rows 7 and 4.
                gs = generalRow.MSFS;
                gc = generalRow.MSFC;
                // The load factor is fixed at 1.5. DesignFlexure multiplies the service moment by
                // it through row 19, and ShearChecks multiplies the largest shear ordinate by it.
                gl = 1.5;

                // Concrete strength from the options, labelled as Kgf per mm before conversion.
                YGrdConc.value = generalRow.GrdConc;
                YGrdConc.UnitForce = GARDENIA.UnitSystems.ForceUnits.Kgf;
                YGrdConc.UnitLength = GARDENIA.UnitSystems.LengthUnits.mm;
                YGrdConc = GARDENIA.UnitSystems.ConvertStress(YGrdConc.value, GARDENIA.UnitSystems.ForceUnits.Kgf,
                    GARDENIA.UnitSystems.LengthUnits.mm, GARDENIA.UnitSystems.ForceUnits.Kgf,
                    GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys);

                YGrdSteel.value = generalRow.GrdSteel;
                YGrdSteel = GARDENIA.UnitSystems.ConvertStress(YGrdSteel.value, GARDENIA.UnitSystems.ForceUnits.Kgf,
                    GARDENIA.UnitSystems.LengthUnits.mm, GARDENIA.UnitSystems.ForceUnits.Kgf,
                    GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys);

                // Concrete modulus is YMConcrete * sqrt(fck). For example, YMConcrete 5000 and fck
                // 25 give 25,000.
                EMcon.value = generalRow.YMConcrete * Math.Sqrt(YGrdConc.value);
                EMcon = GARDENIA.UnitSystems.ConvertStress(EMcon.value, GARDENIA.UnitSystems.ForceUnits.Kgf,
                    GARDENIA.UnitSystems.LengthUnits.mm, GARDENIA.UnitSystems.ForceUnits.Kgf,
                    GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys);

                // The steel modulus from the options is divided by 1000 and labelled in Tf, then
                // converted to Kgf per mm like the other stresses.
                EMsteel.value = generalRow.YM / 1000;
                EMsteel.UnitForce = GARDENIA.UnitSystems.ForceUnits.Tf;
                EMsteel.UnitLength = GARDENIA.UnitSystems.LengthUnits.mm;
                EMsteel = GARDENIA.UnitSystems.ConvertStress(EMsteel.value, EMsteel.UnitForce, EMsteel.UnitLength,
                    GARDENIA.UnitSystems.ForceUnits.Kgf, GARDENIA.UnitSystems.LengthUnits.mm,
                    inSys, outSys);

                // Unit weights of concrete and steel, tagged Tf and m. They fill rows 17 and 18 of
                // the parameter table.
                EGrConWtConc.value = 25;  // 'unit wt conc
                EGrConWtConc = GARDENIA.UnitSystems.ConvertWeight(EGrConWtConc.value, GARDENIA.UnitSystems.ForceUnits.Tf,
                    GARDENIA.UnitSystems.LengthUnits.m, GARDENIA.UnitSystems.ForceUnits.Tf, GARDENIA.UnitSystems.LengthUnits.m,
                    inSys, outSys); // 'unit wt conc

                ESteelWt.value = 78.5; // 'unit wt steel
                ESteelWt = GARDENIA.UnitSystems.ConvertWeight(ESteelWt.value, GARDENIA.UnitSystems.ForceUnits.Tf,
                    GARDENIA.UnitSystems.LengthUnits.m, GARDENIA.UnitSystems.ForceUnits.Tf, GARDENIA.UnitSystems.LengthUnits.m,
                    inSys, outSys); // 'unit wt steel

                // Minimum tension and compression steel percentages, both set to 0.12.
                ptt.value = 0.12; // 'min tension steel
                ptt = GARDENIA.UnitSystems.ConvertPercentage(ptt.value, GARDENIA.UnitSystems.NumberUnits.uni, GARDENIA.UnitSystems.NumberUnits.uni); // 'min tension steel

                ptc.value = 0.12; // 'min compression steel
                ptc = GARDENIA.UnitSystems.ConvertPercentage(ptc.value, GARDENIA.UnitSystems.NumberUnits.uni, GARDENIA.UnitSystems.NumberUnits.uni); // 'min compression steel

                // Minimum steel area comes from the percentage: 0.12 * 250 * d / 100, which is
                // 109.5 mm2 for d 365 mm. The same figure is used for Ascm below, and it later
                // enters the deflection and cracked-section formulas as the compression steel.
                Astm.value = ptt.value * YB.value * eDepth.value / 100; // 'min tension steel area
                Astm = GARDENIA.UnitSystems.ConvertArea(Astm.value, GARDENIA.UnitSystems.LengthUnits.mm,
                    GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys); // 'min tension steel area

                Ascm.value = ptc.value * YB.value * eDepth.value / 100; // 'min compression steel area
                Ascm = GARDENIA.UnitSystems.ConvertArea(Ascm.value, GARDENIA.UnitSystems.LengthUnits.mm,
                    GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys); // 'min compression steel area

                // Stirrup steel stress 250 and stirrup diameter 8 mm. Both feed the stirrup area
                // and spacing formula in DesignShearReinforcement.
                YMstirrup.value = 250;
                YMstirrup = GARDENIA.UnitSystems.ConvertStress(YMstirrup.value, GARDENIA.UnitSystems.ForceUnits.Kgf,
                    GARDENIA.UnitSystems.LengthUnits.mm, GARDENIA.UnitSystems.ForceUnits.Kgf,
                    GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys);

                s_bar.value = 8;  // 'dia of stirrup
                s_bar = GARDENIA.UnitSystems.ConvertLength(s_bar.value, GARDENIA.UnitSystems.LengthUnits.mm,
                    GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys);

                // Starting spacing is 450 mm. DesignShearReinforcement can only bring it down to
                // what the shear needs, or widen it while it adds legs.
                Sv.value = 450;  // 'stirrup spacing
                Sv = GARDENIA.UnitSystems.ConvertLength(Sv.value, GARDENIA.UnitSystems.LengthUnits.mm,
                    GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys);  // 'stirrup spacing
                // Smallest spacing accepted. When the computed spacing falls below it,
                // DesignShearReinforcement adds legs.
                MINSv.value = 50;
                MINSv = GARDENIA.UnitSystems.ConvertLength(MINSv.value, GARDENIA.UnitSystems.LengthUnits.mm,
                    GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys);

                // Two legs and no bent-up bars send DesignShearReinforcement down its stirrup
                // branch. CCft of 1.6 is the creep coefficient, which turns Ec into Ec / 2.6 in
                // DeflectionCreep.
                Legs = 2;
                IsBentUp = false;
                CCft = 1.6;

                // Span limit of 10 m. For spans longer than this, DeflectionChecks scales its
                // basic span to depth ratio by 10 / L.
                inLength.value = 10;
                inLength.Unit = GARDENIA.UnitSystems.LengthUnits.m;

                // The flange width is set equal to the web width. This makes bw / bf equal 1, so
                // the flange factor in DeflectionChecks becomes 0.8 + 2/7 * 0.7 = 1.0.
                YLst = YB;
                IsSlab = false;
                IsTwoWay = false;

                // Crack width limit of 0.3 mm, compared with both crack widths in
                // ServiceabilityChecks.
                EWcrLst.value = 0.3;
                EWcrLst = GARDENIA.UnitSystems.ConvertLength(EWcrLst.value, GARDENIA.UnitSystems.LengthUnits.mm,
                    GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys);

                // Prints and returns the parameter table. L is still in metres at this point, so
                // row 9 holds the span in m; DesignFlexure later reads this table by row index.
                X = DesignParameters(outSys,
                    YGrdConc, gc, EMcon, YGrdSteel, gs, EMsteel, L, YB, YD, dc, Astm,
                    Ascm, ptt, ptc, EGrConWtConc, ESteelWt, gl, mainBarDia, YMstirrup, s_bar, Sv,
                    MINSv, YLst, inLength, CCft, BeamTy, EWcrLst);

                // Free is tested first, so a fixed-free beam counts as a cantilever. With no free
                // end, neither end fixed gives simply supported, both fixed gives continuous both
                // ends, and exactly one fixed gives continuous one end.
                if ((SC1 == RebarBeamAnalysis.Support.Free) | (SC2 == RebarBeamAnalysis.Support.Free))
                    BeamTy = BeamType.Cantilever;

                else if ((SC1 != RebarBeamAnalysis.Support.Fixed) & (SC2 != RebarBeamAnalysis.Support.Fixed))
                    BeamTy = BeamType.SimplySupported;

                else if ((SC1 == RebarBeamAnalysis.Support.Fixed) & (SC2 == RebarBeamAnalysis.Support.Fixed))
                    BeamTy = BeamType.ContinuousBothEnds;

                else if ((SC1 == RebarBeamAnalysis.Support.Fixed) | (SC2 == RebarBeamAnalysis.Support.Fixed))
                    BeamTy = BeamType.ContinuousOneEnd;

                // The analysis takes its e as the modulus of elasticity: the concrete's, which the
                // moment constant below multiplies back into the elastic deflection.
                eLength.value = EMcon.value;

                // RebarBeamAnalysis fills the three lists by ref. The helpers below read each list
                // as alternating x and y entries, with x at even indexes and y at odd indexes.
                RebarBeamAnalysis.BeamAnalysis(L, YB, eDepth, eLength, Loads, SC1, SC2, ref ShrArray, ref BMArray, ref DeflArray, inSys, outSys);

                HTMLUtil.WriteHTMLHeaderRow("DESIGN FLEXURE", "blue");
                // DesignFlexure reads X by fixed row index and writes its results into Y. If its
                // depth check fails, it returns before the steel entries are added.
                DesignFlexure(BMArray, X, ref Y, inSys, outSys);

                // Looks up the provided tension percentage that DesignFlexure stored under
                // "ptProv" and puts it in ptt. The shear strength in ShearChecks is then based on
                // the bars actually chosen rather than on the 0.12 minimum.
                for (int IY = 0; IY <= Y.Length; IY++)
                {
                    if (Y[0, IY].ToString() == "ptProv")
                    {
                        ptt.value = Convert.ToDouble(Y[1, IY]);
                        break;
                    }
                }

                //'**************************************************************************
                //'*      checking for shear                                                   *
                //'**************************************************************************

                HTMLUtil.WriteHTMLHeaderRow("DESIGN SHEAR", "blue");
                // ShearChecks receives the effective depth and the provided tension percentage.
                // Any changes it makes to depth, spacing or legs stay inside it, because the unit
                // structs and Legs are passed by value.
                ShearChecks(ShrArray, gl, YGrdConc, ptt, YB, eDepth, dc, YMstirrup, mainBarDia, s_bar, Sv, MINSv, Legs,
                    IsBentUp, inSys, outSys, IsSlab,
                    IsBeam);

                //'**************************************************************************
                //'** for slenderness                                                          *
                //'**************************************************************************
                HTMLUtil.WriteHTMLHeaderRow("SLENDERNESS CHECKS", "blue");
                // The span goes from m to mm here, because the slenderness and deflection checks
                // compare it with section sizes in mm.
                L = GARDENIA.UnitSystems.ConvertLength(L.value, GARDENIA.UnitSystems.LengthUnits.m,
                    GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys);
                SlendernessLimitChecks(L, YB, eDepth, BeamTy, IsBeam);

                //'**************************************************************************
                //'** for deflection                                                          *
                //'**************************************************************************
                HTMLUtil.WriteHTMLHeaderRow("DEFLECTION CHECKS", "blue");

                // Information.UBound(Y, 2) is the index of the last, empty column, so the strict <
                // stops before it. The four names matched here must equal the ones DesignFlexure
                // passes to AddDerivedParameter, including "Service UnitSystems.Moment". A name
                // that does not match leaves its variable at the default value of zero.
                for (int IY = 0; IY < Information.UBound(Y, 2); IY++)
                {
                    if (Y[0, IY].ToString() == "AstReq")
                    {
                        AsReq.value = System.Math.Round(Convert.ToDouble(Y[1, IY]), 0);
                        HTMLUtil.WriteHTMLRow("UnitSystems.Area of Steel Required", "", "AsReq",
                            Strings.Format(AsReq.value, "##,##0"), AsReq.UnitString, "");
                    }
                    else if (Y[0, IY].ToString() == "AstProv")
                    {
                        AsProv.value = System.Math.Round(Convert.ToDouble(Y[1, IY]), 0);
                        HTMLUtil.WriteHTMLRow("UnitSystems.Area of Steel Provided", "", "AsProv",
                            Strings.Format(AsProv.value, "##,##0"), AsProv.UnitString, "");
                    }
                    else if (Y[0, IY].ToString() == "Service UnitSystems.Moment")
                    {
                        Ms.value = System.Math.Round(Convert.ToDouble(Y[1, IY]), 0);
                        HTMLUtil.WriteHTMLRow("Service UnitSystems.Moment", "", "Ms",
                            Strings.Format(Ms.value, "##,##0"), Ms.UnitString, "");
                    }
                    else if (Y[0, IY].ToString() == "Xu")
                    {
                        x.value = System.Math.Round(Convert.ToDouble(Y[1, IY]), 0);
                        HTMLUtil.WriteHTMLRow("Depth of Neutral Axis", "", "Xu",
                            Strings.Format(x.value, "##,##0"), x.UnitString, "");
                    }
                }

                // Service steel stress is taken as 0.58 fy, which is 240.7 for fy 415.
                // DeflectionChecks computes its own fs from fy and the AsReq / AsProv ratio before
                // using it.
                fs.value = YGrdSteel.value * 0.58;
                fs.UnitForce = YGrdSteel.UnitForce;
                fs.UnitLength = YGrdSteel.UnitLength;
                fs.UnitString = YGrdSteel.UnitString;
                HTMLUtil.WriteHTMLRow("Service UnitSystems.Stress ", "=0.58 * " + YGrdSteel.value, "fs",
                    Strings.Format(fs.value, "##,##0"), fs.UnitString,
                        "58% of yeild UnitSystems.Stress fy");

                var Igr = default(GARDENIA.UnitSystems.MomentOfInertia);
                // Gross inertia of the 250 x 400 section is 250 * 400^3 / 12 = 1,333,333,333 after
                // rounding. Values of 100 or less are left unrounded.
                Igr.value = (YB.value * Math.Pow(YD.value, 3) / 12 > 100)
                    ? System.Math.Round(YB.value * Math.Pow(YD.value, 3) / 12)
                    : YB.value * Math.Pow(YD.value, 3) / 12;

                txtCheck = "=" + YB.value + "*(" + YD.value + ")^ 3 / 12";
                HTMLUtil.WriteHTMLRow("Gross UnitSystems.Moment of Inertia", txtCheck, "Igr",
                    Strings.Format(Igr.value, "##,##0"), Igr.UnitString, "");

                double MaxYBM = 0;
                // Largest absolute deflection ordinate from the analysis, rounded to two places.
                // gs and gc fill the two location slots of MaxYwithXAbs, which are by-value
                // doubles, so both safety factors come back unchanged.
                MaxYBM = System.Math.Round(MaxYwithXAbs(DeflArray, gs, gc), 2);

                //'moment constant from the maximum elastic deflection
                MomCon = MaxYBM * EMcon.value * Igr.value;

                // MomCon is the analysis deflection times EMcon * Igr. Dividing it later by
                // another modulus times inertia rescales that deflection: DeflectionShortTerm gets
                // deflection * Igr / Ieff, and DeflectionCreep uses Ece in place of EMcon.
                txtCheck = "=" + MaxYBM + "*(" + EMcon.value + "*" + Igr.value + ")";
                HTMLUtil.WriteHTMLRow("UnitSystems.Moment Constant", txtCheck, "MCon",
                Strings.Format(MomCon, "##,##0"), "", "reverse calculation from elastic deflection");

                // YB goes in as both the web width and the flange width. L is now in mm while
                // inLength is still in m; DeflectionChecks converts the limit length to L's unit
                // when the two differ.
                DeflectionChecks(L, eDepth, YB, YB, dc, YD, x, AsReq, AsProv, Ascm, Ms, MomCon,
                    YGrdConc, fs, YGrdSteel, EMsteel, EMcon, inLength, CCft, BeamTy, IsSlab, IsTwoWay, inSys, outSys,
                        IsBeam);

                HTMLUtil.WriteHTMLHeaderRow("SERVICEABILITY CHECKS Annex F of IS 456", "blue");
                // yPz set to false sends ServiceabilityChecks down its beam branch, where Pz and
                // Pu are not read. x is the rounded neutral axis depth that was read back under
                // "Xu" above.
                bool yPz = false;

                var Pz = default(GARDENIA.UnitSystems.Area);
                Pz.value = 0;
                var Pu = default(GARDENIA.UnitSystems.Force);
                Pu.value = 0;
                ServiceabilityChecks(Wcr, EWcrLst, YB, YD, dc, x, AsProv, EMsteel, mainBarDia, yPz, YGrdConc, Pz,
                    Pu, IsBeam);

            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Returns the largest absolute y from a list of alternating x, y entries. Loc and Loc2 are
        /// by-value doubles, so the midpoint location worked out at the end stays inside; only MaxY
        /// reaches the caller.
        /// </summary>
        public static double MaxYwithXAbs(List<double> Coords, double Loc, double Loc2)
        {
            double MaxY = 0d;
            int I = 0;

            // The first pair seeds both the maximum and its location.
            Loc = Coords[0];
            MaxY = System.Math.Abs(Coords[1]);

            // The loop runs through the final pair. At least two items are needed for the first
            // read.
            for (I = 2; I < Coords.Count - 1; I += 2)
            {
                // Values are compared after rounding to 10 decimal places, so differences smaller
                // than that do not move the maximum. Only a strictly larger value updates MaxY and
                // Loc.
                if (System.Math.Round(System.Math.Abs(Coords[I + 1]), 10) > System.Math.Round(MaxY, 10))
                {
                    MaxY = System.Math.Abs(Coords[I + 1]);
                    Loc = Coords[I];
                }
                // The >= test also fires on ties, so Loc2 ends at the last x whose value matches
                // the maximum. For example, |y| of 1, 3, 2, 3 at x 0 to 3 gives MaxY 3, Loc 1 and
                // Loc2 3.
                if (System.Math.Round(System.Math.Abs(Coords[I + 1]), 10) >= System.Math.Round(MaxY, 10))
                    Loc2 = Coords[I];
            }

            // When Loc2 is nonzero, the location becomes the midpoint of the first and last
            // maximum, which is 2 in the example above. Loc2 starts from the caller's value, so a
            // nonzero value passed in also triggers this averaging.
            if (System.Math.Round(Loc2, 2) != 0d)
                Loc = (Loc + Loc2) / 2;
            return MaxY;
        }

        // ' Derived Parameters

        public static void AddDerivedParameter(ref object[,] DerivedParams, string Name, double val, string strUnit,
            GARDENIA.UnitSystems.LengthUnits LenUnits, GARDENIA.UnitSystems.ForceUnits FrcUnits)
        {
            // Writes the entry into the last column of the 5-row table, then grows the table by
            // one column. CopyArray keeps the existing elements, so earlier entries survive. Any
            // exception is swallowed, and the entry is then lost.
            try
            {
                DerivedParams[0, Information.UBound(DerivedParams, 2)] = Name;
                DerivedParams[1, Information.UBound(DerivedParams, 2)] = val;
                DerivedParams[2, Information.UBound(DerivedParams, 2)] = strUnit;
                DerivedParams[3, Information.UBound(DerivedParams, 2)] = LenUnits;
                DerivedParams[4, Information.UBound(DerivedParams, 2)] = FrcUnits;

                // For example, a 5 x 1 table gets its entry in column 0 and becomes 5 x 2, with
                // column 1 empty and ready for the next call.
                DerivedParams = (object[,])Microsoft.VisualBasic.CompilerServices.Utils.CopyArray((Array)DerivedParams, new object[5, Information.UBound(DerivedParams, 2) + 2]);

            }
            catch (Exception)
            {

            }

        }


        /// <summary>
        /// Same as the six-argument form, but row 4, the force unit, is left empty. DesignFlexure
        /// uses this form for "Xu".
        /// </summary>
        public static void AddDerivedParameter(ref object[,] DerivedParams, string Name, double val,
            string strUnit, GARDENIA.UnitSystems.LengthUnits LenUnits)
        {
            try
            {
                DerivedParams[0, Information.UBound(DerivedParams, 2)] = Name;
                DerivedParams[1, Information.UBound(DerivedParams, 2)] = val;
                DerivedParams[2, Information.UBound(DerivedParams, 2)] = strUnit;
                DerivedParams[3, Information.UBound(DerivedParams, 2)] = LenUnits;

                DerivedParams = (object[,])Microsoft.VisualBasic.CompilerServices.Utils.CopyArray((Array)DerivedParams, new object[5, Information.UBound(DerivedParams, 2) + 2]);

            }
            catch (Exception)
            {

            }

        }


        /// <summary>
        /// Reads section and material values by fixed row index from the table built by
        /// DesignParameters. It works the stress block, the depth check and the bar count through
        /// HTMLUtil. It records Service moment, Xu, AstReq, AstProv and ptProv in DerivedParams, in
        /// that order.
        /// </summary>
        public static void DesignFlexure(List<double> BMArray, object[,] DesignParams, ref object[,] DerivedParams,
            GARDENIA.UnitSystems.UnitSystem inSys, GARDENIA.UnitSystems.UnitSystem outSys)
        {
            try
            {
                double X1 = 0;
                double X2 = 0;
                double X3 = 0;
                double k2 = 0;
                double Z = 0;
                double PI = 0;
                double k = 0;
                double EMcon = 0;
                double Ec = 0;
                double Dg = 0;
                double dc = 0;
                double dia = 0;
                double YGrdSteel = 0;
                double DgReq = 0;
                int NR = 0;
                string txtCheck = "";
                string checkAddText;
                var Ms = default(GARDENIA.UnitSystems.Moment);
                var AsReq = default(GARDENIA.UnitSystems.Area);
                var AsProv = default(GARDENIA.UnitSystems.Area);
                var ptt = default(GARDENIA.UnitSystems.Percentage);
                GARDENIA.UnitSystems.ForceUnits frcUnit;

                // Largest signed bending ordinate, converted from Tf*m to Kgf*mm. MaxOrdinate does
                // not take absolute values, so a diagram with only negative ordinates yields its
                // least negative value.
                Ms.value = MaxOrdinate(BMArray, false);
                Ms = GARDENIA.UnitSystems.ConvertMoment(Ms.value, GARDENIA.UnitSystems.ForceUnits.Tf,
                    GARDENIA.UnitSystems.LengthUnits.m, GARDENIA.UnitSystems.ForceUnits.Kgf, GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys);
                // Recorded before the load factor is applied, so the stored "Service
                // UnitSystems.Moment" is the unfactored value.
                AddDerivedParameter(ref DerivedParams, "Service UnitSystems.Moment", Ms.value, Ms.UnitString, Ms.LengthUnit, Ms.ForceUnit);

                HTMLUtil.WriteHTMLHeaderBoldRow("UnitSystems.Stress BLOCK", "blue");

                // Row 10 holds the breadth and row 11 the overall depth. Here they are kept in
                // locals named EMcon and Ec, and those locals, not moduli, feed every formula
                // below.
                EMcon = Convert.ToDouble(DesignParams[10, 0]);
                Ec = Convert.ToDouble(DesignParams[11, 0]);
                dia = Convert.ToDouble(DesignParams[20, 0]);
                // dc becomes cover plus half the main bar, so Dg below is the effective depth.
                // With a 400 mm depth, 25 mm cover and 20 mm bar, 400 - (25 + 10) = 365, the same
                // as eDepth in BeamDesign.
                dc = Convert.ToDouble(DesignParams[12, 0]) + dia / 2;

                Dg = Ec - dc;
                // Row 3 holds the concrete strength from DesignParameters, and the local named
                // YGrdSteel carries that value.
                YGrdSteel = Convert.ToDouble(DesignParams[3, 0]);
                checkAddText = "Eff depth";

                HTMLUtil.WriteHTMLRow(checkAddText, "=" + Ec + "-" + dc + "-" + dia + "/2", "d", Strings.Format(Dg, "##,##0"), "mm", "de = Dg - dc - barDia/2");

                k2 = HTMLUtil.usKayTwoWrite(Convert.ToDouble(DesignParams[6, 0]), Convert.ToDouble(DesignParams[7, 0]),
                                    Convert.ToDouble(DesignParams[8, 0]), Convert.ToDouble(YGrdSteel),
                                    Convert.ToDouble(DesignParams[4, 0]), Convert.ToDouble(EMcon), Convert.ToDouble(Dg),
                                    ref X1, ref X2, ref X3, true);

                Z = HTMLUtil.usEmmuConcreteWrite(YGrdSteel, EMcon, Dg, X1, ref X3, k2, true);

                // Draws the stress block figure, using X1 from the call above as the neutral axis
                // depth.
                StressblockBeam(DesignParams, X1, k2, EMcon, Ec, Dg, dc, dia);
                AddDerivedParameter(ref DerivedParams, "Xu", X1, Convert.ToString(DesignParams[11, 3]), GARDENIA.UnitSystems.LengthUnits.mm);

                //'*******************************************************************
                //'    Minimum effective d
                //'*******************************************************************
                HTMLUtil.WriteHTMLHeaderRow(" ", "");
                HTMLUtil.WriteHTMLHeaderBoldRow("Min Eff d REQD", "blue");

                // Moment resistance coefficient Z / (row 3 * breadth * d^2), rounded to three
                // places. It is written to the report only.
                k = System.Math.Round(Z / (YGrdSteel * EMcon * System.Math.Pow(Dg, 2)), 3);

                txtCheck = "=" + Strings.Format(Z, "##,##0") + "/(" + YGrdSteel + "*" + EMcon + "*" + System.Math.Pow(Dg, 2) + ")";
                HTMLUtil.WriteHTMLRow("MR Coefft", txtCheck, "k", Strings.Format(k, "##,##0.000"), "Constant", "0.138 for fe 415 (= Mu/ fck * B * de^2)");

                HTMLUtil.WriteHTMLRow("Factored UnitSystems.Moment", "=" + Strings.Format(Ms.value, "##,##0") + "*" + Convert.ToString(DesignParams[19, 0]), "Mu", Strings.Format(Ms.value * Convert.ToDouble(DesignParams[19, 0]), "##,##0"), Ms.UnitString,
                        "with safety load factor: " + DesignParams[19, 0]);

                // From here on Ms is the factored moment; for example, a service moment of
                // 10,000,000 times 1.5 gives 15,000,000. This value drives the depth check and the
                // steel area.
                Ms.value = System.Math.Round(Ms.value * Convert.ToDouble(DesignParams[19, 0]), 0);

                DgReq = HTMLUtil.usCheckForDepthWrite(Ms.value, Convert.ToDouble(DesignParams[6, 0]), Convert.ToDouble(DesignParams[7, 0]),
                                               Convert.ToDouble(DesignParams[5, 0]), Convert.ToDouble(DesignParams[8, 0]),
                                               Convert.ToDouble(DesignParams[3, 0]), Convert.ToDouble(DesignParams[4, 0]),
                                               Convert.ToDouble(DesignParams[10, 0]), Dg);
                // When the required depth is not below the available depth, the report gets DESIGN
                // FAILED and the HTML file is closed. The method then returns before AstReq,
                // AstProv and ptProv are recorded.
                if (DgReq < Dg)
                    HTMLUtil.WriteHTMLHeaderBoldRow("DEPTH IS ADEQUATE", "blue");
                else
                {
                    HTMLUtil.WriteHTMLHeaderBoldRow("DESIGN FAILED ", "#ff0000");
                    HTMLUtil.HTMLFileClose();
                    return;
                }

                // This value only stands in for ptt until the provided percentage replaces it
                // below. The unit text comes from row 15.
                ptt.value = HTMLUtil.ptMin(YGrdSteel, EMcon, Dg);
                ptt.UnitString = DesignParams[15, 3].ToString();

                // Required tension steel for the factored moment. Row 15, the minimum tension
                // percentage, is passed in along with the section and material values.
                AsReq.value = HTMLUtil.usSteelAreaForGivenEmmuSinglyReinforcedWrite(Convert.ToDouble(DesignParams[15, 0]), Ms.value,
                    Convert.ToDouble(DesignParams[6, 0]), Convert.ToDouble(DesignParams[7, 0]),
                    Convert.ToDouble(DesignParams[8, 0]), YGrdSteel, Convert.ToDouble(DesignParams[4, 0]),
                    EMcon, Dg, true);

                AsReq.UnitString = DesignParams[13, 3].ToString();
                AsReq.Unit = GARDENIA.UnitSystems.LengthUnits.mm;
                frcUnit = default(GARDENIA.UnitSystems.ForceUnits);

                AddDerivedParameter(ref DerivedParams, "AstReq", AsReq.value, AsReq.UnitString, GARDENIA.UnitSystems.LengthUnits.mm,
                    frcUnit);

                PI = 4 * System.Math.Atan(1);
                // The bar count rounds up. With 20 mm bars one bar is 314.16 mm2, so 900 mm2 needs
                // 900 / 314.16 = 2.86, which becomes 3 bars. PI is built as 4 * Atan(1).
                NR = (int)(System.Math.Ceiling(AsReq.value / (PI * System.Math.Pow(dia, 2) / 4)));

                txtCheck = "=" + AsReq.value + "/ (PI() *" + dia + "^ 2 / 4)";
                HTMLUtil.WriteHTMLRow("#" + dia + "mm bars required", txtCheck, "Nr", Convert.ToString(NR), "Nr", "");

                // Copying AsReq first carries its unit fields over. The area then becomes that of
                // the whole bars: 3 * 314.16 = 942.48 mm2.
                AsProv = AsReq;
                AsProv.value = NR * PI * System.Math.Pow(dia, 2) / 4;

                AddDerivedParameter(ref DerivedParams, "AstProv", AsProv.value, AsProv.UnitString, GARDENIA.UnitSystems.LengthUnits.mm,
                    frcUnit);

                // Provided percentage is 100 * AsProv / (breadth * d): 100 * 942.48 / (250 * 365)
                // = 1.033. BeamDesign reads it back as "ptProv" for the shear check.
                ptt.value = 100 * AsProv.value / EMcon / Dg;

                AddDerivedParameter(ref DerivedParams, "ptProv", ptt.value, ptt.UnitString, GARDENIA.UnitSystems.LengthUnits.mm,
                    frcUnit);

            }
            catch (Exception)
            {

            }
        }

        /// <summary>
        /// Builds a 30 x 5 table and prints every row. Column 0 is the value, 1 the symbol, 2 the
        /// description, 3 the unit text and 4 a clause note. DesignFlexure reads rows between 3 and
        /// 20 by index, so adding or reordering rows shifts what it reads. The parameter named d
        /// receives the overall depth.
        /// </summary>
        public static Object[,] DesignParameters(GARDENIA.UnitSystems.UnitSystem outSys, GARDENIA.UnitSystems.Stress fck, double gc,
                    GARDENIA.UnitSystems.Stress Ec, GARDENIA.UnitSystems.Stress fy, double gs, GARDENIA.UnitSystems.Stress Es, GARDENIA.UnitSystems.Length L,
                    GARDENIA.UnitSystems.Length b, GARDENIA.UnitSystems.Length d, GARDENIA.UnitSystems.Length dc, GARDENIA.UnitSystems.Area Ast, GARDENIA.UnitSystems.Area Asc,
                    GARDENIA.UnitSystems.Percentage ptt, GARDENIA.UnitSystems.Percentage ptc, GARDENIA.UnitSystems.Weight wc, GARDENIA.UnitSystems.Weight ws, double gl,
                    GARDENIA.UnitSystems.Length bDia, GARDENIA.UnitSystems.Stress fys, GARDENIA.UnitSystems.Length s_bar, GARDENIA.UnitSystems.Length Sv, GARDENIA.UnitSystems.Length minSv,
                    GARDENIA.UnitSystems.Length bf, GARDENIA.UnitSystems.Length LimitL, double CCft, BeamType BeamTy, GARDENIA.UnitSystems.Length WcrLimit)
        {

            var X = new Object[30, 5];
            string[] HTMLline = new string[3];
            // Rows 0 to 2 hold the unit system name and entries 0 and 3 of its uName list,
            // trimmed.
            HTMLline[0] = Strings.Trim(outSys.uSysName);
            HTMLline[1] = Strings.Trim(outSys.uName[0]);
            HTMLline[2] = Strings.Trim(outSys.uName[3]);

            X[0, 0] = HTMLline[0];
            X[0, 1] = "Sys";
            X[0, 2] = "System of Units";
            X[0, 3] = "";
            X[0, 4] = " ";

            X[1, 0] = HTMLline[1];
            X[1, 1] = "L";
            X[1, 2] = "UnitSystems.Length Units ";
            X[1, 3] = "";
            X[1, 4] = "";

            X[2, 0] = HTMLline[2];
            X[2, 1] = "F";
            X[2, 2] = "UnitSystems.Force Units ";
            X[2, 3] = "";
            X[2, 4] = "";


            X[3, 0] = fck.value;
            X[3, 1] = "fck";
            X[3, 2] = "Concrete Strength";
            X[3, 3] = fck.UnitString;
            X[3, 4] = "Characteristic Strength";

            X[4, 0] = gc;
            X[4, 1] = "gc";
            X[4, 2] = "Concrete safety factor";
            X[4, 3] = "";
            X[4, 4] = "Cl 36.4.1 of IS 456-2000";

            X[5, 0] = Ec.value;
            X[5, 1] = "Ec";
            X[5, 2] = "Concrete Young's Modulus";
            X[5, 3] = Ec.UnitString;
            X[5, 4] = "Cl 6.2.3.1 of IS 456-2000";


            X[6, 0] = fy.value;
            X[6, 1] = "fy";
            X[6, 2] = "Steel Strength";
            X[6, 3] = fy.UnitString;
            X[6, 4] = "";


            X[7, 0] = gs;
            X[7, 1] = "gs";
            X[7, 2] = "Steel safety factor";
            X[7, 3] = "";
            X[7, 4] = "Cl.36.4.1 of IS 456-2000";


            X[8, 0] = Es.value;
            X[8, 1] = "Es";
            X[8, 2] = "Steel Young's Modulus";
            X[8, 3] = Es.UnitString;
            X[8, 4] = "Cl 5.6.3 of IS 456-2000";


            X[9, 0] = L.value;
            X[9, 1] = "L";
            X[9, 2] = "Member UnitSystems.Length";
            X[9, 3] = L.UnitString;
            X[9, 4] = "";


            X[10, 0] = b.value;
            X[10, 1] = "B";
            X[10, 2] = "Member Breadth";
            X[10, 3] = b.UnitString;
            X[10, 4] = "";

            X[11, 0] = d.value;
            X[11, 1] = "Dg";
            X[11, 2] = "Member Depth";
            X[11, 3] = d.UnitString;
            X[11, 4] = "";


            X[12, 0] = dc.value;
            X[12, 1] = "dc";
            X[12, 2] = "Clear Cover";
            X[12, 3] = dc.UnitString;
            X[12, 4] = "";


            X[13, 0] = Ast.value;
            X[13, 1] = "Astm";
            X[13, 2] = "Min UnitSystems.Area Tension Steel";
            X[13, 3] = Ast.UnitString;
            X[13, 4] = "";

            X[14, 0] = Asc.value;
            X[14, 1] = "Ascm";
            X[14, 2] = "Min UnitSystems.Area Compr Steel";
            X[14, 3] = Asc.UnitString;
            X[14, 4] = "";


            X[15, 0] = ptt.value;
            X[15, 1] = "ptt";
            X[15, 2] = "Min Tension Steel %";
            X[15, 3] = ptt.UnitString;
            X[15, 4] = "";


            X[16, 0] = ptc.value;
            X[16, 1] = "ptc";
            X[16, 2] = "Min Compression Steel %";
            X[16, 3] = ptc.UnitString;
            X[16, 4] = "";

            X[17, 0] = wc.value;
            X[17, 1] = "wc";
            X[17, 2] = "Weight of Concrete";
            X[17, 3] = wc.UnitString;
            X[17, 4] = "";

            X[18, 0] = ws.value;
            X[18, 1] = "ws";
            X[18, 2] = "Weight of Steel";
            X[18, 3] = ws.UnitString;
            X[18, 4] = "";


            X[19, 0] = gl;
            X[19, 1] = "gl";
            X[19, 2] = "Load Safety Factor";
            X[19, 3] = "";
            X[19, 4] = "";


            X[20, 0] = bDia.value;
            X[20, 1] = "bDia";
            X[20, 2] = "Main bar Dia";
            X[20, 3] = bDia.UnitString;
            X[20, 4] = "";


            X[21, 0] = fys.value;
            X[21, 1] = "fys";
            X[21, 2] = "Stirrup Steel UnitSystems.Stress";
            X[21, 3] = fys.UnitString;
            X[21, 4] = "";


            X[22, 0] = s_bar.value;
            X[22, 1] = "s_bar";
            X[22, 2] = "Stirrup bar Dia";
            X[22, 3] = s_bar.UnitString;
            X[22, 4] = "";


            X[23, 0] = Sv.value;
            X[23, 1] = "sv";
            X[23, 2] = "Stirrup Spacing";
            X[23, 3] = Sv.UnitString;
            X[23, 4] = "";


            X[24, 0] = minSv.value;
            X[24, 1] = "minSv";
            X[24, 2] = "Min Spacing";
            X[24, 3] = minSv.UnitString;
            X[24, 4] = "";

            X[25, 0] = bf.value;
            X[25, 1] = "bf";
            X[25, 2] = "Flange width";
            X[25, 3] = bf.UnitString;
            X[25, 4] = "";


            X[26, 0] = LimitL.value;
            X[26, 1] = "Lim L";
            X[26, 2] = "Span/d ratio limit";
            X[26, 3] = LimitL.UnitString;
            X[26, 4] = "";


            X[27, 0] = CCft;
            X[27, 1] = "cft";
            X[27, 2] = "Creep Coefficient";
            X[27, 3] = "";
            X[27, 4] = "";


            string BeamTyString = null;

            // There is no default case, so a value outside the four named ones leaves BeamTyString
            // null in row 28.
            switch (BeamTy)
            {
                case BeamType.SimplySupported:
                    BeamTyString = "Simply Supported";
                    break;
                case BeamType.ContinuousOneEnd:
                    BeamTyString = "Continuous One End";
                    break;

                case BeamType.ContinuousBothEnds:
                    BeamTyString = "Continuous Both Ends";
                    break;
                case BeamType.Cantilever:
                    BeamTyString = "Cantilever";
                    break;
            }

            X[28, 0] = BeamTyString;
            X[28, 1] = "bTy";
            X[28, 2] = "Beam Type";
            X[28, 3] = "";
            X[28, 4] = "";


            X[29, 0] = WcrLimit.value;
            X[29, 1] = "WcrL";
            X[29, 2] = "Crack Width Limit";
            X[29, 3] = WcrLimit.UnitString;
            X[29, 4] = "";


            HTMLUtil.WriteHTMLHeaderBoldRow("Design Parameters", "blue");

            int I;
            // Prints rows 0 to 29, which is every row of the table, with the row index as the
            // first column.
            for (I = 0; I <= 29; I++)
                HTMLUtil.WriteHTMLRow(Convert.ToString(I), Convert.ToString(X[I, 2]),
                Convert.ToString(X[I, 1]), Convert.ToString(X[I, 0]),
                Convert.ToString(X[I, 3]), Convert.ToString(X[I, 4]));


            return X;

        }

        //' Stress Block
        public static void StressblockBeam(object[,] DesignParams, double Xu, double k2, double b, double d,
            double de, double dc, double bDia)
        {
            // Draws the section, three tension bars and the stress block on a 400 x 250 canvas. As
            // passed by DesignFlexure, b is the breadth, d the overall depth, de the effective
            // depth and dc the cover to the bar centre. Any drawing error is swallowed.
            try
            {
                var P1 = new double[2];
                var P2 = new double[2];
                var P3 = new double[2];
                var P4 = new double[6];
                var P5 = new double[2];
                double[] P6 = null;
                var P7 = new double[2];
                var P8 = new double[2];
                int I = 0;
                int KLIM = 0;
                string Conve = "";
                double dis = 0;
                double RadF = 0;
                double Ratio = 0;
                double xLHS = 0;
                double yLHS = 0;
                double BeeHz = 0;

                Conve = "UnitSystemsStress Block";

                xLHS = 400;
                yLHS = 250;
                HTMLUtil.HTMLConvas(Conve, xLHS, yLHS, "", "", "", "");

                // One scale serves both axes, chosen so the breadth spans half the canvas height.
                // 250 * 0.5 / 250 gives 0.5 units per mm, so a 400 mm depth draws 200 units tall.
                Ratio = yLHS * 0.5 / b;

                // The section's top-left corner sits at 10 percent of the canvas width and height,
                // which is (40, 25).
                P1[0] = xLHS * 0.1;
                P1[1] = yLHS * 0.1;

                dis = 0.03 * yLHS;

                //'  section outline
                P6 = new double[8];
                P6[0] = P1[0];
                P6[1] = P1[1];

                P6[2] = P1[0] + b * Ratio;
                P6[3] = P1[1];

                P6[4] = P1[0] + b * Ratio;
                P6[5] = P1[1] + d * Ratio;

                P6[6] = P1[0];
                P6[7] = P1[1] + d * Ratio;

                HTMLUtil.HTMLPolyline2D(Conve, P6, true, 1, false, "blue", "blue");

                P7[0] = P6[0];
                P7[1] = P6[1] - 10;
                HTMLUtil.HTMLDimension(P7, Conve, yLHS, dis, b * Ratio, Convert.ToString(b), HTMLUtil.textPosition.posCentre, true, 0);

                P7[0] = P6[0] - 10;
                P7[1] = P6[1];
                HTMLUtil.HTMLDimension(P7, Conve, yLHS, dis, d * Ratio, Convert.ToString(d), HTMLUtil.textPosition.posLeft, false, 2 * Math.Atan(1));

                //'  tension bars
                KLIM = 3;
                // Three bars are spaced evenly from dc to b - dc, at depth de. With b 250 and dc
                // 35 the step is (250 - 70) / 2 = 90 mm, so the bars sit at 35, 125 and 215 mm and
                // are drawn at x 57.5, 102.5 and 147.5.
                for (I = 0; I <= KLIM - 1; I++)
                {
                    P3[0] = P1[0] + dc * Ratio + (b - (2 * dc)) / (KLIM - 1) * I * Ratio;
                    P3[1] = P1[1] + de * Ratio;

                    // 8 * Atan(1) is 2 pi, so each bar is drawn as a full circle whose radius is
                    // half the bar diameter.
                    RadF = bDia / 2 * Ratio;

                    HTMLUtil.HTMLArc(Conve, P3, RadF, 0, 8 * Math.Atan(1), true, 1, true, "red");
                }

                BeeHz = 0;
                // The stress diagram starts 100 drawing units to the right of the section.
                BeeHz = 100;

                //'  stress block
                P6 = new double[6];
                P6[0] = P1[0] + b * Ratio + BeeHz;
                P6[1] = P1[1];
                P6[2] = P6[0] + 0.446 * b * Ratio;
                P6[3] = P1[1];
                P6[4] = P6[2];
                // The straight part of the block is 0.446 of the breadth wide and 0.43 * Xu deep.
                // The width is a fixed share of the breadth; the stress value appears only in the
                // label.
                P6[5] = P1[1] + 0.43 * Xu * Ratio;

                HTMLUtil.HTMLPolyline2D(Conve, P6, false, 1, false, "blue", "blue");

                P7[0] = P6[0];
                P7[1] = P6[1] - 10;
                HTMLUtil.HTMLDimension(P7, Conve, yLHS, dis, 0.446 * b * Ratio, "0.446*fck", HTMLUtil.textPosition.posRight, true, 0);

                P7[0] = P6[2] + 10;
                P7[1] = P6[3];
                HTMLUtil.HTMLDimension(P7, Conve, yLHS, dis, 0.43 * Xu * Ratio, Convert.ToString(System.Math.Round(0.43 * Xu, 0)), HTMLUtil.textPosition.posRight, false, 2 * Math.Atan(1));

                P5[0] = P6[4];
                P5[1] = P6[5];

                P8[0] = P6[0];
                P8[1] = P1[1] + Xu * Ratio;

                // Control point for the curved part that runs from 0.43 * Xu down to Xu. It is the
                // midpoint of the curve's two ends, shifted 15 units right and 10 units down.
                P2[0] = (P5[0] + P8[0]) / 2 + 15;
                P2[1] = (P5[1] + P8[1]) / 2 + 10;

                HTMLUtil.HTMLQuadraticCurve(Conve, P5, P2, P8);

                P7[0] = P5[0] + 10;
                P7[1] = P5[1];
                HTMLUtil.HTMLDimension(P7, Conve, yLHS, dis, 0.57 * Xu * Ratio, Convert.ToString(System.Math.Round((0.57) * Xu, 0)), HTMLUtil.textPosition.posRight, false, 2 * Math.Atan(1));

                P6 = new double[4];
                P6[0] = P8[0];
                P6[1] = P8[1];
                P6[2] = P1[0] + b * Ratio + BeeHz;
                P6[3] = P1[1];

                HTMLUtil.HTMLPolyline2D(Conve, P6, false, 1, false, "blue", "blue");

                P6 = new double[4];
                P6[0] = P1[0] + b * Ratio + BeeHz;
                P6[1] = P1[1] + Xu * Ratio;
                P6[2] = P6[0];
                P6[3] = P1[1] + de * Ratio;

                HTMLUtil.HTMLPolyline2D(Conve, P6, false, 1, false, "blue", "blue");

                P7[0] = P1[0] + 30;
                P7[1] = P1[1];
                HTMLUtil.HTMLDimension(P7, Conve, yLHS, dis, de * Ratio, Convert.ToString(System.Math.Round(de, 0)), HTMLUtil.textPosition.posRight, false, 2 * Math.Atan(1));

                P7[0] = P1[0] + b * Ratio + BeeHz / 2;
                P7[1] = P1[1];
                HTMLUtil.HTMLDimension(P7, Conve, yLHS, dis, k2 * Xu * Ratio, Convert.ToString(System.Math.Round(k2 * Xu, 0)), HTMLUtil.textPosition.posRight, false, 2 * Math.Atan(1));

                P7[0] = P1[0] + b * Ratio + BeeHz / 2;
                P7[1] = P1[1] + (k2 * Xu * Ratio);
                // The lever arm label shows de - k2 * Xu. For example, de 365, k2 0.4 and Xu 150
                // read "LA: 305".
                HTMLUtil.HTMLDimension(P7, Conve, yLHS, dis, (de - (k2 * Xu)) * Ratio, "LA: " + Convert.ToString(System.Math.Round((de - (k2 * Xu)), 0)), HTMLUtil.textPosition.posRight, false, 2 * Math.Atan(1));

                P7[0] = P6[0] + b * Ratio;
                P7[1] = P1[1] + de * Ratio;
                // The tension arrow at bar level points right, and the compression arrow at depth
                // k2 * Xu points left. 2 * Atan(1) and 6 * Atan(1) are pi / 2 and 3 pi / 2.
                HTMLUtil.AddArrow(P7, Conve, HTMLUtil.Direction.Right, P4, b * Ratio, 2 * Math.Atan(1), 0.05 * xLHS);

                P7[0] = P1[0] + b * Ratio + BeeHz;
                P7[1] = P1[1] + (k2 * Xu * Ratio);
                HTMLUtil.AddArrow(P7, Conve, HTMLUtil.Direction.Left, P4, b * Ratio, 6 * Math.Atan(1), 0.05 * xLHS);

                //'  mid axis
                P6 = new double[4];
                P6[0] = 0;
                P6[1] = P1[1] + de * Ratio / 2;
                P6[2] = 2 * b * Ratio;
                P6[3] = P1[1] + Xu * Ratio;

                HTMLUtil.HTMLPolyline2D(Conve, P6, true, 1, false, "blue", "blue");

            }
            catch (Exception)
            {

            }
        }
        //'************************************************************************


        public static GARDENIA.UnitSystems.Stress TaBeeDee(GARDENIA.UnitSystems.Stress fck, bool UsingFormula, bool IsDeformedSteel,
            bool IsBarInCompression, GARDENIA.UnitSystems.UnitSystem inSys, GARDENIA.UnitSystems.UnitSystem outSys)
        {

            // Bond stress is 0.28 * sqrt(fck), rounded to one decimal and capped at 1.9. It is
            // then raised 1.6 times for deformed bars and a further 1.25 times for bars in
            // compression.
            var TaBeeDee = default(GARDENIA.UnitSystems.Stress);

            GARDENIA.UnitSystems.ForceUnits fckFC = default(GARDENIA.UnitSystems.ForceUnits);
            GARDENIA.UnitSystems.LengthUnits fckFL = default(GARDENIA.UnitSystems.LengthUnits);

            if ((fck.UnitForce == GARDENIA.UnitSystems.ForceUnits.Kgf) & (fck.UnitLength == GARDENIA.UnitSystems.LengthUnits.mm))
            {
                // For fck 25: 0.28 * 5 = 1.4; deformed bars give 2.24, and deformed bars in
                // compression give 2.8. For fck 49, 1.96 rounds to 2.0 and is capped to 1.9.
                TaBeeDee.value = System.Math.Round(0.28 * System.Math.Sqrt(fck.value), 1) > 1.9 ? 1.9 : System.Math.Round(0.28 * System.Math.Sqrt(fck.value), 1);
            }

            else
            {
                // For other units, fck is converted to Kgf and mm for the formula and then
                // converted back to its own units.
                fckFC = fck.UnitForce;
                fckFL = fck.UnitLength;

                fck = GARDENIA.UnitSystems.ConvertStress(fck.value, fckFC, fckFL, GARDENIA.UnitSystems.ForceUnits.Kgf,
                GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys);

                TaBeeDee.value = System.Math.Round(0.28 * System.Math.Sqrt(fck.value), 1) > 1.9 ? 1.9 : System.Math.Round(0.28 * System.Math.Sqrt(fck.value), 1);


                fck = GARDENIA.UnitSystems.ConvertStress(fck.value, GARDENIA.UnitSystems.ForceUnits.Kgf,
                GARDENIA.UnitSystems.LengthUnits.mm, fckFC, fckFL, inSys, outSys);

            }

            if (IsDeformedSteel)
            {
                TaBeeDee.value = TaBeeDee.value * 1.6;
            }

            if (IsBarInCompression)
            {

                TaBeeDee.value = TaBeeDee.value * 1.25;
            }

            TaBeeDee.UnitForce = GARDENIA.UnitSystems.ForceUnits.Kgf;
            TaBeeDee.UnitLength = GARDENIA.UnitSystems.LengthUnits.mm;

            if ((fck.UnitForce == GARDENIA.UnitSystems.ForceUnits.Kgf) & (fck.UnitLength == GARDENIA.UnitSystems.LengthUnits.mm))
            {
                TaBeeDee = GARDENIA.UnitSystems.ConvertStress(TaBeeDee.value, GARDENIA.UnitSystems.ForceUnits.Kgf,
                    GARDENIA.UnitSystems.LengthUnits.mm, fckFC, fckFL, inSys, outSys);
            }

            return TaBeeDee;
        }

        /// <summary>
        /// Modulus of rupture is 0.7 * sqrt(fck), for example 3.5 for fck 25. The report row is
        /// written only when WriteToFile is true.
        /// </summary>
        public static GARDENIA.UnitSystems.Stress effCeeAar(GARDENIA.UnitSystems.Stress fck, GARDENIA.UnitSystems.UnitSystem inSys,
            GARDENIA.UnitSystems.UnitSystem outSys, bool WriteToFile)
        {
            //'Modulus of rupture of concrete
            var K1 = default(GARDENIA.UnitSystems.Stress);

            K1.value = 0.7 * Math.Sqrt(fck.value);
            K1 = GARDENIA.UnitSystems.ConvertStress(K1.value, GARDENIA.UnitSystems.ForceUnits.Kgf, GARDENIA.UnitSystems.LengthUnits.mm,
                        GARDENIA.UnitSystems.ForceUnits.Kgf, GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys);
            if (WriteToFile == true)
            {
                HTMLUtil.WriteHTMLRow("Modulus of rupture concrete", "= 0.7 * Sqrt(" + fck.value + ")", "fcr", System.Math.Round(K1.value, 3).ToString(), K1.UnitString, "0.7 * Sqrt(fck.Value)");

            }
            return K1;
        }

        /// <summary>
        /// Upper limit on shear stress. When UsingFormula is true it is 0.63 * sqrt(fck) capped at
        /// 4; otherwise it comes from a six-grade table. ShearChecks calls it with false.
        /// </summary>
        public static GARDENIA.UnitSystems.Stress TaCeeMax(GARDENIA.UnitSystems.Stress fck, bool UsingFormula,
            GARDENIA.UnitSystems.UnitSystem inSys, GARDENIA.UnitSystems.UnitSystem outSys)
        {

            var Y1 = default(GARDENIA.UnitSystems.Stress);

            var PArr = new double[6, 2];
            var QR = 0;
            //"Maximum shear stress in concrete"


            if (UsingFormula == true)
            {
                // fck 25 gives 0.63 * 5 = 3.15. Any fck of about 40.3 or more reaches the cap of
                // 4.
                Y1.value = 0.63 * System.Math.Sqrt(fck.value) < 4 ? 0.63 * System.Math.Sqrt(fck.value) : 4;
                Y1 = GARDENIA.UnitSystems.ConvertStress(Y1.value, GARDENIA.UnitSystems.ForceUnits.Kgf, GARDENIA.UnitSystems.LengthUnits.mm,
                    GARDENIA.UnitSystems.ForceUnits.Kgf, GARDENIA.UnitSystems.LengthUnits.mm,
                    inSys, outSys);

                return Y1;
            }

            PArr[0, 0] = 15;
            PArr[1, 0] = 20;
            PArr[2, 0] = 25;
            PArr[3, 0] = 30;
            PArr[4, 0] = 35;
            PArr[5, 0] = 40;

            PArr[0, 1] = 2.5;
            PArr[1, 1] = 2.8;
            PArr[2, 1] = 3.1;
            PArr[3, 1] = 3.5;
            PArr[4, 1] = 3.7;
            PArr[5, 1] = 4.0;

            // The table path only matches exact grades. fck of 40 or more returns 4.0, and a value
            // equal to 15, 20, 25, 30 or 35 returns its row, so 25 gives 3.1. Any other value,
            // such as 22, falls through and returns the default struct, with value 0 and no units
            // set.
            for (QR = 1; QR <= 5; QR++)
            {
                if (fck.value >= 40)
                {
                    Y1.value = PArr[5, 1];

                    return Y1;
                }
                else if (fck.value == PArr[QR - 1, 0])
                {
                    Y1.value = PArr[QR - 1, 1];

                    return Y1;
                }
            }


            return Y1;
        }


        /// <summary>
        /// Concrete shear strength from fck and the tension percentage pt, optionally scaled by the
        /// slab depth factor.
        /// </summary>
        public static GARDENIA.UnitSystems.Stress TaCee(GARDENIA.UnitSystems.Stress fck, double pt, bool IsWrite, bool ForSlab,
            GARDENIA.UnitSystems.UnitSystem inSys, GARDENIA.UnitSystems.UnitSystem outSys)
        {
            //'Shear strength of concrete Tauc = 0.85 * sqrt(0.8 * fck) * (sqrt(1 + 5 * beeta) - 1) / (6 * beeta)
            //' where beeta = 0.8 * fck / (6.89 * pt) but not less than 1

            var Y1 = default(GARDENIA.UnitSystems.Stress);

            double P1;

            var L1 = default(GARDENIA.UnitSystems.Length);

            L1.value = 125;

            // beta is rounded to three places. For fck 25 and pt 1.033 it is 20 / 7.117 = 2.810.
            P1 = System.Math.Round(0.8 * fck.value / (6.89 * pt), 3);

            // beta is held at 1 or more, which covers high steel percentages.
            if (P1 < 1)
                P1 = 1;

            // With beta 2.810: 0.85 * sqrt(20) = 3.801, and sqrt(1 + 14.05) - 1 = 2.879. The
            // result is 3.801 * 2.879 / 16.86 = 0.649.
            Y1.value = 0.85 * System.Math.Sqrt(0.8 * fck.value) * (System.Math.Sqrt(1 + 5 * P1) - 1) / (6 * P1);

            Y1 = GARDENIA.UnitSystems.ConvertStress(Y1.value, GARDENIA.UnitSystems.ForceUnits.Kgf, GARDENIA.UnitSystems.LengthUnits.mm,
                GARDENIA.UnitSystems.ForceUnits.Kgf, GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys);


            if (IsWrite == true)
            {
                HTMLUtil.WriteHTMLRow("beeta Constant", "= 0.8 * " + fck.value + "/ (6.89 * " + System.Math.Round(pt, 3) + ")", "beeta", P1.ToString(), "Constant", "8 * fck / (6.89 * pt)");
                HTMLUtil.WriteHTMLRow("Shear strength of concrete", "=(0.85 * Sqrt(0.8 *" + fck.value + ")* (Sqrt(1 + 5 *" + P1.ToString() + ") - 1)) / (6 * " + P1 + ")", "tc", Math.Round(Y1.value, 3).ToString(), Y1.UnitString, "0.85 * Sqrt(0.8 * fck * (Sqrt(1 + 5 * beeta) - 1)) / (6 * beeta)");
            }

            // For slabs the strength is scaled by the depth factor for a fixed 125 mm. TaaCeeK
            // maps that depth to 1.3, so 0.649 becomes 0.844.
            if (ForSlab == true)
            {
                Y1.value = Y1.value * TaaCeeK(L1).value;
            }

            return Y1;
        }

        /// <summary>
        /// Depth factor for shear strength. It is 1.0 at 300 mm or more, 1.3 at 150 mm or less, and
        /// a value near the next table row in between.
        /// </summary>
        public static GARDENIA.UnitSystems.Stress TaaCeeK(GARDENIA.UnitSystems.Length d)
        {
            //'As per cl 40.2.2 of IS 456 - 2000

            var Y1 = default(GARDENIA.UnitSystems.Stress);
            int I = 0;
            var PArr = new double[7, 2];

            PArr[0, 0] = 300;
            PArr[1, 0] = 275;
            PArr[2, 0] = 250;
            PArr[3, 0] = 225;
            PArr[4, 0] = 200;
            PArr[5, 0] = 175;
            PArr[6, 0] = 150;

            PArr[0, 1] = 1.0;
            PArr[1, 1] = 1.05;
            PArr[2, 1] = 1.1;
            PArr[3, 1] = 1.15;
            PArr[4, 1] = 1.2;
            PArr[5, 1] = 1.25;
            PArr[6, 1] = 1.3;

            // Each pass tests the two ends first, so those cases finish on the first pass.
            // Otherwise it looks for the band whose upper row is above d and whose lower row is at
            // or below d.
            for (I = 1; I <= 6; I++)
            {
                if (d.value >= 300)
                {
                    Y1.value = PArr[0, 1];
                    break;
                }

                else if (d.value <= 150)
                {
                    Y1.value = PArr[6, 1];
                    break;
                }

                else if (d.value < PArr[I - 1, 0] & d.value >= PArr[I, 0])
                {
                    // Within a band, the result is the factor of the row at the smaller depth
                    // minus the factor step divided by the 25 mm band. For d 260, which lies
                    // between 275 and 250, that gives 1.1 - 0.05 / 25 = 1.098.
                    Y1.value = PArr[I, 1] - ((PArr[I, 1] - PArr[I - 1, 1]) / (PArr[I - 1, 0] - PArr[I, 0]));
                    break;
                }
            }
            return Y1;
        }


        /// <summary>
        /// Compares the factored shear stress with the concrete's shear strength and with its
        /// maximum. Below the strength, nothing more is needed. Above it, slabs get their depth
        /// raised and beams get stirrups designed. When WriteToFile is false, the failure notices
        /// go to message boxes.
        /// </summary>
        public static void ShearChecks(List<double> ShearCoords, double gl, GARDENIA.UnitSystems.Stress fck,
                GARDENIA.UnitSystems.Percentage pt, GARDENIA.UnitSystems.Length b, GARDENIA.UnitSystems.Length de, GARDENIA.UnitSystems.Length dc,
                GARDENIA.UnitSystems.Stress fys, GARDENIA.UnitSystems.Length m_bar, GARDENIA.UnitSystems.Length s_bar, GARDENIA.UnitSystems.Length Sv,
                GARDENIA.UnitSystems.Length minSv, int Legs, bool IsBentUp, GARDENIA.UnitSystems.UnitSystem inSys, GARDENIA.UnitSystems.UnitSystem outSys,
                bool IsItSlab, bool WriteToFile)
        {
            try
            {
                var L = default(GARDENIA.UnitSystems.Length);
                var Vus = default(GARDENIA.UnitSystems.Stress);
                var AU = default(GARDENIA.UnitSystems.Stress);
                var Vua = default(GARDENIA.UnitSystems.Force);
                var Vs = default(GARDENIA.UnitSystems.Stress);
                var TvMAx = default(GARDENIA.UnitSystems.Stress);

                // Load factor times the largest signed shear ordinate. MaxOrdinate does not take
                // absolute values, so a diagram whose largest magnitude is negative is read at its
                // largest signed value.
                Vua.value = gl * MaxOrdinate(ShearCoords, false);  //' Max Shear Force
                Vua = GARDENIA.UnitSystems.ConvertForce(Vua.value, GARDENIA.UnitSystems.ForceUnits.Tf, GARDENIA.UnitSystems.ForceUnits.Kgf);
                Vua.value = System.Math.Round(Vua.value, 0);
                // Nominal shear stress is Vu / (b * d), rounded to three places. For example,
                // 20,000 over 250 * 365 gives 0.219.
                AU.value = System.Math.Round(Vua.value / (b.value * de.value), 3);

                AU = GARDENIA.UnitSystems.ConvertStress(AU.value, GARDENIA.UnitSystems.ForceUnits.Kgf, GARDENIA.UnitSystems.LengthUnits.mm,
                    GARDENIA.UnitSystems.ForceUnits.Kgf, GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys);

                if (WriteToFile == true)
                {
                    HTMLUtil.WriteHTMLRow("Shear UnitSystems.Force factored", "=" + gl + "*" + Vua.value / gl, "Vu", Math.Round((Vua.value), 0).ToString(), Vua.UnitString, "cl 40 IS 456");
                    HTMLUtil.WriteHTMLRow("Shear UnitSystems.Stress", "", "tv", Math.Round((AU.value), 3).ToString(), AU.UnitString, "");
                }

                // Concrete shear strength from the provided tension percentage. TaCee writes its
                // own beta and tc rows when WriteToFile is true.
                Vus = TaCee(fck, pt.value, WriteToFile, IsItSlab, inSys, outSys);
                Vus.value = System.Math.Round(Vus.value, 3);

                // This uses the table path, so only the listed grades give a nonzero maximum.
                TvMAx = TaCeeMax(fck, false,
                    inSys, outSys); //' max as per cl 40.2.3

                //'*******************************************************************
                if (AU.value > TvMAx.value)
                {
                    if (WriteToFile == true)
                    {
                        HTMLUtil.WriteHTMLHeaderBoldRow("Shear UnitSystems.Stress " + System.Math.Round(AU.value, 2) + " can not exceed " + TvMAx.value, "red");
                    }
                    else
                        Microsoft.VisualBasic.Interaction.MsgBox("shear failed");

                }

                // A stress above the maximum does not stop the run; this comparison with tc
                // follows in either case.
                if (Vus.value < AU.value)
                {

                    if (WriteToFile == true)
                    {
                        HTMLUtil.WriteHTMLHeaderBoldRow("Shear reinforcement required since" + Vus.value + "<" + AU.value, "blue");
                    }
                    else
                    {
                        Microsoft.VisualBasic.Interaction.MsgBox("Shear reinforcement required since tc:" + Vus.value + "<" + AU.value);
                    }

                    // Slabs get no stirrups. Their depth is increased instead until the concrete
                    // alone carries the shear.
                    if ((IsItSlab == true))
                    {
                        // Raises the depth by 10 percent per pass until tv falls below tc. With tv
                        // 0.8 and tc 0.649, the depth goes 365, 401.5, 441.7, 485.8 while tv goes
                        // 0.727, 0.661, 0.601. de is a by-value copy, so BeamDesign's depth is
                        // unchanged.
                        while (AU.value >= Vus.value)
                        {
                            de.value = de.value + de.value * 0.10;  //' increment depth by 10%
                            AU.value = Math.Round(Vua.value / (b.value * de.value), 3);
                        }

                        // The gross depth reported back is the effective depth plus half the main
                        // bar plus the cover.
                        L.value = de.value + 0.5 * m_bar.value + dc.value;


                        if (WriteToFile == true)
                        {
                            HTMLUtil.WriteHTMLHeaderBoldRow("With increase in gross depth to: " + L.value + " Shear strength passes", "blue");
                        }


                        AU.value = System.Math.Round(Vua.value / (b.value * de.value), 3);

                        var YForce = default(GARDENIA.UnitSystems.Force);
                        var inL = default(GARDENIA.UnitSystems.Length);

                        if (WriteToFile == true)
                        {
                            HTMLUtil.WriteHTMLRow("Shear strength short span revised", "=" + YForce.value + "* 10 ^ 3 / (" + inL.value +
                                "*" + de.value + " * 10 ^ 6)", "tv", AU.value.ToString(), "N/mm^2", "Vuy * 10 ^ 3 / (Ly * de * 10 ^ 6)");

                            HTMLUtil.WriteHTMLRow("Revised Gross Depth", "", "Dg", Convert.ToString(Math.Round(L.value * 10, 0) / 10), "mm", "");

                            HTMLUtil.WriteHTMLHeaderBoldRow("Shear check passed" + Math.Round(Vus.value) + ">" + Math.Round(AU.value), "blue");
                        }

                    }
                    else
                    {
                        // Shear left for the stirrups, in force units, is Vu minus tc * b * d.
                        // With Vu 40,000, tc 0.3, b 250 and d 365 it is 40,000 - 27,375 = 12,625.
                        Vs.value = Vua.value - Vus.value * b.value * de.value;

                        //'now calculate the area of shear reinforcement
                        DesignShearReinforcement(Vs, fys, de, s_bar, ref Sv, minSv, ref Legs, IsBentUp);

                        if (WriteToFile == true)
                        {
                            HTMLUtil.WriteHTMLRow("Stirrups Provided", "#" + (s_bar.value) + "@" + System.Math.Round(Sv.value, 0) + " " + Sv.UnitString + " c/c", "", "", "", "");
                        }

                    }
                }
                else
                {
                    HTMLUtil.WriteHTMLHeaderBoldRow("Shear check pass with NO additional shear reinforcement" + Math.Round(Vus.value) + ">" + Math.Round(AU.value), "blue");
                } // 'tc >= tv
            }
            catch (Exception)
            {
            }
        }


        /// <summary>
        /// Sizes stirrups for the shear force Vus, a force held in a Stress struct. Sv and Legs go
        /// back by ref to ShearChecks, and their new values show in its report row.
        /// </summary>
        public static void DesignShearReinforcement(GARDENIA.UnitSystems.Stress Vus, // 'shear, force/unit area
            GARDENIA.UnitSystems.Stress fys, GARDENIA.UnitSystems.Length de, GARDENIA.UnitSystems.Length s_bar, ref GARDENIA.UnitSystems.Length Sv, GARDENIA.UnitSystems.Length minSv,
                ref int Legs, bool IsBentUp) // 'smallest allowable spacing
        {
            try
            {
                var AREa = default(GARDENIA.UnitSystems.Area);
                double KK = 0;
                // KK is pi / 4, the 45 degree angle used by the bent-up branch.
                KK = Math.Atan(1);

                if (IsBentUp == false)          // shear stirrup reinforcement only
                {
                    // Area of all legs together. Two legs of 8 mm give 2 * pi * 64 / 4 = 100.53
                    // mm2.
                    AREa.value = (Legs * 4 * Math.Atan(1)) * Math.Pow(s_bar.value, 2) / 4;
                    // Sv = 0.87 fy * Asv * d / Vs, no wider than the spacing passed in.
                    Sv.value = Math.Min(Sv.value, 0.87 * fys.value * AREa.value * de.value / Vus.value);

                    // Example: fys 250, Asv 100.53, d 365 and Vs 12,625 give 0.87 * 250 * 100.53 *
                    // 365 / 12,625 = 632, so the 450 passed in stays. The leg loop below runs only
                    // when the result is below minSv.
                    if (Sv.value < minSv.value)
                    {
                        // Each pass adds a leg and widens the spacing by half, until the spacing
                        // exceeds minSv. A spacing of 30 with minSv 50 goes to 45 with 3 legs,
                        // then to 67.5 with 4 legs.
                        do
                        {
                            Legs = Legs + 1;
                            Sv.value = Sv.value * 1.5;
                        } while (Sv.value <= minSv.value);
                    }

                }
                else        //' bent up bars only
                {
                    Vus.value = 0.87 * fys.value * AREa.value * de.value / Sv.value * (Math.Sin(KK) + Math.Cos(KK));
                    Vus.value = 0.87 * fys.value * AREa.value * Math.Sin(KK);
                }
            }
            catch (Exception)
            {
            }
        }


        /// <summary>
        /// Returns the largest signed x or y from alternating x, y entries; IsX picks the even or
        /// the odd positions. For {0, 2, 1, 5, 2, -7} with IsX false it returns 5, not 7. A list
        /// shorter than two entries throws, and the exception is rethrown.
        /// </summary>
        public static double MaxOrdinate(double[] Coords, bool IsX)
        {

            double MaxOrdinate = 0d;

            var I = 0;
            try
            {
                MaxOrdinate = 0;
                if (IsX == true)
                {
                    MaxOrdinate = Coords[0];
                }
                else
                {
                    MaxOrdinate = Coords[1];
                }

                for (I = 0; I < Coords.Length - 2; I += 2)
                {
                    if (IsX == true)
                    {
                        if (Coords[I + 2] > MaxOrdinate)
                        {
                            MaxOrdinate = Coords[I + 2];
                        }
                    }
                    else
                    {
                        if (Coords[I + 3] > MaxOrdinate)
                        {
                            MaxOrdinate = Coords[I + 3];
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                throw ex;
            }

            return MaxOrdinate;

        }

        /// <summary>
        /// List form of the same search, with the same pair layout and the same bounds.
        /// </summary>
        public static double MaxOrdinate(List<double> Coords, bool IsX)
        {

            double MaxOrdinate = 0d;

            var I = 0;
            try
            {
                MaxOrdinate = 0;
                if (IsX == true)
                {
                    MaxOrdinate = Coords[0];
                }
                else
                {
                    MaxOrdinate = Coords[1];
                }

                for (I = 0; I < Coords.Count - 2; I += 2)
                {
                    if (IsX == true)
                    {
                        if (Coords[I + 2] > MaxOrdinate)
                        {
                            MaxOrdinate = Coords[I + 2];
                        }
                    }
                    else
                    {
                        if (Coords[I + 3] > MaxOrdinate)
                        {
                            MaxOrdinate = Coords[I + 3];
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                throw ex;
            }

            return MaxOrdinate;

        }


        /// <summary>
        /// Smallest signed x or y, the mirror of MaxOrdinate. For {0, 2, 1, 5, 2, -7} with IsX
        /// false it returns -7.
        /// </summary>
        public static double MinOrdinate(double[] Coords, bool IsX)
        {

            double MinOrdinate = 0d;
            int I = 0;

            try
            {
                MinOrdinate = 0;

                if (IsX == true)
                {
                    MinOrdinate = Coords[0];
                }
                else
                {
                    MinOrdinate = Coords[1];
                }

                for (I = 0; I < Coords.Length - 2; I += 2)
                {
                    if (IsX == true)
                    {
                        if (Coords[I + 2] < MinOrdinate)
                        {
                            MinOrdinate = Coords[I + 2];
                        }
                    }
                    else
                    {
                        if (Coords[I + 3] < MinOrdinate)
                        {
                            MinOrdinate = Coords[I + 3];
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                throw ex;
            }
            return MinOrdinate;
        }


        /// <summary>
        /// List form of MinOrdinate, with the same pair layout and bounds.
        /// </summary>
        public static double MinOrdinate(List<double> Coords, bool IsX)
        {

            double MinOrdinate = 0d;
            int I = 0;

            try
            {
                MinOrdinate = 0;

                if (IsX == true)
                {
                    MinOrdinate = Coords[0];
                }
                else
                {
                    MinOrdinate = Coords[1];
                }

                for (I = 0; I < Coords.Count - 2; I += 2)
                {
                    if (IsX == true)
                    {
                        if (Coords[I + 2] < MinOrdinate)
                        {
                            MinOrdinate = Coords[I + 2];
                        }
                    }
                    else
                    {
                        if (Coords[I + 3] < MinOrdinate)
                        {
                            MinOrdinate = Coords[I + 3];
                        }
                    }
                }

            }
            catch (Exception ex)
            {
                throw ex;
            }
            return MinOrdinate;
        }

        //'******************************************************************************

        //'check for Deflection

        public static void DeflectionChecks(GARDENIA.UnitSystems.Length L, GARDENIA.UnitSystems.Length d, GARDENIA.UnitSystems.Length bw, GARDENIA.UnitSystems.Length bf,
            GARDENIA.UnitSystems.Length dc, GARDENIA.UnitSystems.Length Dg, GARDENIA.UnitSystems.Length Xu, GARDENIA.UnitSystems.Area AsReq, GARDENIA.UnitSystems.Area AsProv,
            GARDENIA.UnitSystems.Area Asc, GARDENIA.UnitSystems.Moment Ms, double MomCon, GARDENIA.UnitSystems.Stress fck, GARDENIA.UnitSystems.Stress fs, GARDENIA.UnitSystems.Stress fy,
                GARDENIA.UnitSystems.Stress Es, GARDENIA.UnitSystems.Stress Ec, GARDENIA.UnitSystems.Length LimitL, double CreepCoeft, BeamType BeamTy, bool IsSlab,
                bool IsTwoWay, GARDENIA.UnitSystems.UnitSystem inSys, GARDENIA.UnitSystems.UnitSystem outSys, bool WriteToFile)
        {

            // Checks the span to effective depth ratio against a limit built from the support type
            // and the modification factors. Only when the ratio is not below the limit does it
            // compute the short-term, shrinkage and creep deflections and compare their sum with
            // L/250.
            try
            {
                var pc = 0d;
                var ptPer = 0d;
                var MRedF = 0d;
                var k2 = 0d;
                var multF = 0d;
                var ldLimit = 0d;
                // Creep deflection is worked out on the whole service moment, taken as permanent,
                // so its factor on the moment constant is 1.
                var crMRedF = 1d;
                double ldR = 0;
                string txtTemp;
                var Mrr = default(GARDENIA.UnitSystems.Moment);
                var FcR = default(GARDENIA.UnitSystems.Stress);
                var IgrStar = default(GARDENIA.UnitSystems.MomentOfInertia);
                var ItrStar = default(GARDENIA.UnitSystems.MomentOfInertia);
                var Ir = default(GARDENIA.UnitSystems.MomentOfInertia);
                var IeffCalc = default(GARDENIA.UnitSystems.MomentOfInertia);
                var DeflT2 = default(GARDENIA.UnitSystems.Length);

                // L arrives already in mm, and this call keeps it in mm.
                L = GARDENIA.UnitSystems.ConvertLength(L.value, GARDENIA.UnitSystems.LengthUnits.mm, GARDENIA.UnitSystems.LengthUnits.mm);
                // Actual ratio; for example, a 6000 mm span over d 365 gives 16.44.
                ldR = (L.value) / (d.value);

                // Every case except a two-way slab takes this modified-ratio branch. For a two-way
                // slab ldLimit stays 0, so the ratio test below fails and the full deflection
                // calculation runs.
                if (!(IsSlab && IsTwoWay))
                {
                    switch (BeamTy)
                    {
                        case BeamType.SimplySupported:
                            ldLimit = 20;
                            if (WriteToFile == true)
                            {
                                HTMLUtil.WriteHTMLRow("SimplySupported", "Span/effDepth Ratio", "L/d", Convert.ToString(ldLimit), "", "Clause 42 and 23.2.1 of IS 456");
                            }
                            break;

                        case BeamType.ContinuousOneEnd:
                            ldLimit = 26;
                            if (WriteToFile == true)
                            {
                                HTMLUtil.WriteHTMLRow("Continuous one end", "Span/effDepth Ratio", "L/d", Convert.ToString(ldLimit), "", "Clause 42 and 23.2.1 of IS 456");
                            }
                            break;

                        case BeamType.ContinuousBothEnds:
                            ldLimit = 26;
                            if (WriteToFile == true)
                            {
                                HTMLUtil.WriteHTMLRow("Continuous both ends", "Span/effDepth Ratio", "L/d", Convert.ToString(ldLimit), "", "Clause 42 and 23.2.1 of IS 456");
                            }
                            break;
                        case BeamType.Cantilever:

                            ldLimit = 7;
                            if (WriteToFile == true)
                            {
                                HTMLUtil.WriteHTMLRow("Cantilever", "Span/effDepth Ratio", "L/d", Convert.ToString(ldLimit), "", "Clause 42 and 23.2.1 of IS 456");
                            }
                            break;
                    }

                    // LimitL arrives in m from BeamDesign while L is in mm, so LimitL is converted
                    // to L's unit first.
                    if ((LimitL.Unit != L.Unit))
                    {
                        LimitL = GARDENIA.UnitSystems.ConvertLength(LimitL.value, LimitL.Unit, L.Unit, inSys, outSys);
                    }

                    // Spans longer than LimitL lower the basic ratio in proportion: a 12 m span
                    // gives 20 * 10,000 / 12,000 = 16.67.
                    ldLimit = (L.value > LimitL.value) ? (ldLimit * LimitL.value / L.value) : ldLimit;

                    // Service steel stress, scaled by required over provided steel: 0.58 * 415 *
                    // 900 / 942.48 = 229.8.
                    fs.value = System.Math.Round(0.58 * fy.value * AsReq.value / AsProv.value, 2);

                    ptPer = System.Math.Round(100 * AsProv.value / (bw.value * d.value), 3);                 //' pt%=
                    // Tension factor: pt 1.033 has a log10 of 0.0141, so the factor is 1 / (0.225
                    // + 0.740 + 0.009) = 1.027. The result is capped at 2 and rounded to three
                    // places.
                    MRedF = 1 / (0.225 + 0.00322 * fs.value + 0.625 * Log10(ptPer));
                    MRedF = (MRedF < 2) ? MRedF : 2;
                    MRedF = System.Math.Round(MRedF, 3);

                    if (WriteToFile == true)
                    {
                        txtTemp = "=1 / (0.225 + 0.00322 * " + fs.value + "+ 0.625 * Log10(" + ptPer + "))";
                        HTMLUtil.WriteHTMLRow("Tension Steel % modification factor", txtTemp, "F1", Strings.Format(MRedF, "##,##0.000"), "", "Limited to 2.0");
                    }

                    //' Compression Steel Percentage
                    pc = 100 * Asc.value / (bw.value * d.value);
                    // Compression factor 1.6 * pc / (pc + 0.275), held between 1 and 1.5. The 0.12
                    // percent minimum gives 0.486, which is raised to 1.
                    k2 = System.Math.Round(1.6 * (pc) / (pc + 0.275), 3);

                    if (k2 < 1)
                        k2 = 1;
                    else if (k2 > 1.5)
                        k2 = 1.5;

                    if (WriteToFile == true)
                    {
                        txtTemp = "=1.6 *" + pc + "/ (" + pc + " + 0.275)";
                        HTMLUtil.WriteHTMLRow("Compression Steel % factor", txtTemp, "F2", Convert.ToString(Math.Round(k2, 2)), "", "Range 1.0 to 1.5");
                    }

                    //' Flange Factor
                    multF = System.Math.Round(0.8 + (2.0 / 7) * (bw.value / bf.value - 0.3), 3);
                    if (WriteToFile == true)
                    {
                        txtTemp = "=0.8 + 2 / 7 * (" + bw.value + "/" + bf.value + "- 0.3)";
                        HTMLUtil.WriteHTMLRow("Flange modification factor", txtTemp, "F3", Convert.ToString(Math.Round(multF, 2)), "", "");
                        HTMLUtil.WriteHTMLRow("Calculated modification factor", "=" + ldLimit + "*" + MRedF + "*" + k2 + "*" + multF, "S/d", Convert.ToString(Math.Round(ldLimit * MRedF * k2 * multF, 2)), "", "Computed final span/eff d ratio");
                    }

                    // The flange factor 0.8 + 2/7 * (bw / bf - 0.3) is 1.0 when bw equals bf, as
                    // BeamDesign passes them. The combined limit is then 20 * 1.027 * 1 * 1 =
                    // 20.54, which a ratio of 16.44 meets.
                    ldLimit = ldLimit * MRedF * k2 * multF;
                }
                else
                {
                    if (IsSlab && !IsTwoWay)
                    {
                        switch (BeamTy)
                        {
                            case BeamType.SimplySupported:
                                ldLimit = 35;
                                break;
                            case BeamType.ContinuousOneEnd:
                                ldLimit = 35;
                                break;
                            case BeamType.ContinuousBothEnds:
                                ldLimit = 40;
                                break;
                            case BeamType.Cantilever:
                                ldLimit = 7;
                                break;
                        }

                        if (fy.value >= 415d)
                            ldLimit = ldLimit * 0.8;
                    }
                }

                //'*******************************************************************************

                if (ldR < ldLimit)
                {
                    if (WriteToFile == true)
                        HTMLUtil.WriteHTMLHeaderBoldRow("Span to eff depth ratio is with in limits", "blue");
                }
                else
                {
                    // Only a ratio at or above the limit reaches this calculation. The short-term
                    // part runs first because DeflectionShortTerm fills IgrStar, ItrStar and Ir by
                    // ref, and DeflectionCreep then reads them.
                    var alpha = DeflectionShortTerm(bf, d, dc, Dg, bw, Xu, Asc, AsProv, ref IgrStar, ref ItrStar, ref Ir, IeffCalc, Es, Ec, fck, FcR, Ms, Mrr, MomCon,
                                                    inSys, outSys, WriteToFile);

                    var acs = DeflectionShrinkage(L, bw, d, dc, AsProv, Asc, BeamTy, WriteToFile);

                    var acc = DeflectionCreep(CreepCoeft, crMRedF, MomCon, bw, d, dc, Dg, bw, IgrStar, ItrStar, Ir, IeffCalc, Es, Ec, Asc, AsProv, inSys,
                    outSys, WriteToFile);

                    // Total deflection, carried in the unit of the short-term result.
                    DeflT2.value = alpha.value + acs.value + acc.value;

                    DeflT2.Unit = alpha.Unit;
                    DeflT2.UnitString = alpha.UnitString;

                    if (WriteToFile == true)
                        HTMLUtil.WriteHTMLRow("Calculated deflections", "=" + alpha.value + "+" + acs.value + "+" + acc.value, "alpha", System.Math.Round(DeflT2.value, 3).ToString(), "", "Deflectio ndue to short term, shrinkage and creep");

                    // The limit is span / 250, which is 24 mm for a 6000 mm span.
                    if (DeflT2.value > (L.value / 250))
                    {
                        if (WriteToFile == true)
                            HTMLUtil.WriteHTMLHeaderBoldRow("Deflection FALIED Limits crossed " + L.value + "/250 clause 42 & 23.2 of IS 456", "red");
                        else
                            Microsoft.VisualBasic.Interaction.MsgBox("Deflection limits are crossed beyond L/250 and section needs to be modified ");
                    }

                }
            }
            catch (Exception)
            {

            }
        }

        /// <summary>
        /// Base-10 logarithm via natural logarithms. A zero X gives negative infinity and a
        /// negative X gives NaN, not an exception.
        /// </summary>
        public static double Log10(double X)
        {
            double D1 = Math.Log(X) / Math.Log(10);
            return D1;
        }

        /// <summary>
        /// Short-term deflection is MomCon divided by Ec * Ieff. Igr, Itr and Ir go back to the
        /// caller by ref, while fcr, Mr and Ieff are by-value copies, so their new values stay
        /// inside.
        /// </summary>
        public static GARDENIA.UnitSystems.Length DeflectionShortTerm(GARDENIA.UnitSystems.Length bf, GARDENIA.UnitSystems.Length d, GARDENIA.UnitSystems.Length dc,
                    GARDENIA.UnitSystems.Length Dg, GARDENIA.UnitSystems.Length bw, GARDENIA.UnitSystems.Length Xu, GARDENIA.UnitSystems.Area Asc, GARDENIA.UnitSystems.Area Ast,
                     ref GARDENIA.UnitSystems.MomentOfInertia Igr, ref GARDENIA.UnitSystems.MomentOfInertia Itr, ref GARDENIA.UnitSystems.MomentOfInertia Ir, GARDENIA.UnitSystems.MomentOfInertia Ieff,
                     GARDENIA.UnitSystems.Stress Es, GARDENIA.UnitSystems.Stress Ec, GARDENIA.UnitSystems.Stress fck, GARDENIA.UnitSystems.Stress fcr, GARDENIA.UnitSystems.Moment Ms,
                     GARDENIA.UnitSystems.Moment Mr, double MomCon, GARDENIA.UnitSystems.UnitSystem inSys, GARDENIA.UnitSystems.UnitSystem outSys, bool WriteToFile)
        {

            var alpha = default(GARDENIA.UnitSystems.Length);
            var z = default(GARDENIA.UnitSystems.Length);
            var Xc = default(GARDENIA.UnitSystems.Length);

            string txtCheck = "";
            // fcr is recomputed here from fck, replacing the value passed in.
            fcr = effCeeAar(fck, inSys, outSys, WriteToFile);

            //'*******  parameters   ********
            MomentsOfInertiaTypes(ref Igr, ref Itr, ref Ir, Es, Ec, bw, d, dc, Xu, Asc, Ast, inSys, outSys, WriteToFile);
            //'*************************

            //'find out cracking moment
            Mr.value = (fcr.value) * (Igr.value) / ((d.value + dc.value) / 2);

            // Cracking moment is fcr * Igr / ((d + dc) / 2), with half of d + dc as the distance
            // to the tension face. fcr 3.5, Igr 1,235,812,500 and d + dc 390 give 22,181,250.
            Mr = GARDENIA.UnitSystems.ConvertMoment(Mr.value, fcr.UnitForce, fcr.UnitLength, fcr.UnitForce, fcr.UnitLength, inSys, outSys);


            // bw is set to bf before Ieff is computed, so the bw / bf term below equals 1.
            bw.value = bf.value;                                     //' Width of flange

            //'*************************

            if (WriteToFile == true)
            {
                HTMLUtil.WriteHTMLRow("Cracking UnitSystems.Moment", "=" + (fcr.value) + "*" + (Igr.value) + "/ ((" + (d.value) + "+" + (dc.value) + ") / 2)", "Mr", Convert.ToString(Math.Round(Mr.value, 0)), "", "");
            }

            Xc.value = Xu.value;
            // Lever arm is d - x / 3, with x taken as Xu. For example, 365 - 118 / 3 = 325.7.
            z.value = d.value - Xc.value / 3;
            // The denominator falls as Mr / Ms rises, so a section whose service moment is close
            // to its cracking moment gets an Ieff well above Ir.
            Ieff.value = (Ir.value) / (1.2 - ((Mr.value) / Ms.value) * ((z.value) / d.value) * (1 - (Xc.value) / (d.value)) * ((bw.value) / bf.value));
            // Ec here is the same EMcon used to build MomCon, so this equals the analysis
            // deflection times BeamDesign's Igr / Ieff.
            alpha.value = (MomCon) / ((Ec.value) * (Ieff.value));

            alpha.Unit = d.Unit;
            alpha.UnitString = d.UnitString;
            if (WriteToFile == true)
            {
                txtCheck = "=" + (Ir.value) + "/ (1.2 - ((" + (Mr.value) + "/" + Ms.value + ") * (" + z.value + "/" + d.value + ") * (1 - " + Xc.value + " /" + d.value + ") * (" + bw.value + "/" + bf.value + ")))";
                HTMLUtil.WriteHTMLRow("Cracking UnitSystems.Moment", txtCheck, "Ieff", Convert.ToString(System.Math.Round(Ieff.value, 0)), Mr.UnitString, "Ir/ (1.2 - (Mr/Ms) * (z/d) * (1 - x/d) * (bw/bf))");
                HTMLUtil.WriteHTMLRow("Deflection short term", "=" + MomCon + "/ (" + Ec.value + "*" + Ieff.value + ")", "as", Convert.ToString(System.Math.Round(alpha.value, 3)), d.UnitString, "= MomCon / (Ec.Value * Ieff.Value)");
            }

            return alpha;

        }

        /// <summary>
        /// Blends X1, X2 and X0 with a weight beta read from a ten-row table keyed on a moment
        /// ratio: beta * (X1 + X2) / 2 + (1 - beta) * X0.
        /// </summary>
        public static double ModificationFactorsForIgrMsIr(double X1, double X2, double X0,
                GARDENIA.UnitSystems.Moment M1, GARDENIA.UnitSystems.Moment M2, GARDENIA.UnitSystems.Moment MF1, GARDENIA.UnitSystems.Moment MF2)
        {
            double MRedF = 0;
            double Beeta = 0;
            double Sum1 = 0;
            var I = 0;

            double[,] PArr = new double[10, 2];

            PArr[0, 0] = 0.5;
            PArr[0, 1] = 0;

            PArr[1, 0] = 0.6;
            PArr[1, 1] = 0.03;

            PArr[2, 0] = 0.7;
            PArr[2, 1] = 0.08;

            PArr[3, 0] = 0.8;
            PArr[3, 1] = 0.16;

            PArr[4, 0] = 0.9;
            PArr[4, 1] = 0.3;

            PArr[5, 0] = 1;
            PArr[5, 1] = 0.5;

            PArr[6, 0] = 1.1;
            PArr[6, 1] = 0.73;

            PArr[7, 0] = 1.2;
            PArr[7, 1] = 0.91;

            PArr[8, 0] = 1.3;
            PArr[8, 1] = 0.97;

            PArr[9, 0] = 1.4;
            PArr[9, 1] = 1;

            // Division binds before addition, so the key is M1 + M2 / (MF1 + MF2), rounded to one
            // decimal.
            Sum1 = System.Math.Round(M1.value + M2.value / (MF1.value + MF2.value), 1);

            if (Sum1 <= PArr[0, 0])
            {
                Beeta = PArr[0, 1];
            }

            if (Sum1 >= PArr[9, 0])
            {
                Beeta = PArr[9, 1];
            }

            // Between the end rows, beta takes the value of the last row whose key is below Sum1.
            // This is a step lookup without interpolation, so Sum1 0.85 gives 0.16.
            if (Sum1 > PArr[0, I] && Sum1 < PArr[9, I])
            {
                for (I = 0; I <= 9; I++)
                {
                    if (Sum1 > PArr[I, 0])
                    {
                        Beeta = PArr[I, 1];
                    }
                }
            }

            // Example: beta 0.16 with X1 2, X2 4 and X0 1 gives 0.16 * 3 + 0.84 * 1 = 1.32.
            MRedF = Beeta * (X1 + X2) / 2 + (1 - Beeta) * X0;

            return MRedF;
        }

        // 'Deflection due to shrinkage
        public static GARDENIA.UnitSystems.Length DeflectionShrinkage(GARDENIA.UnitSystems.Length L, GARDENIA.UnitSystems.Length b, GARDENIA.UnitSystems.Length d, GARDENIA.UnitSystems.Length dc,
           GARDENIA.UnitSystems.Area Ast, GARDENIA.UnitSystems.Area Asc, BeamType BeamTy, bool WriteToFile)
        {

            // Shrinkage deflection is k3 * psi * L^2, where psi = k4 * ecs / (d + dc) is the
            // shrinkage curvature.
            var Acs = default(GARDENIA.UnitSystems.Length);

            var pt = 0d;
            var pc = 0d;
            var k3 = 0d;
            var k4 = 0d;
            var SCS = 0d;
            var ecs = 0d;

            // Both percentages are taken on b * d. With AsProv 942.48, Asc 109.5, b 250 and d 365,
            // pt is 1.033 and pc is 0.12.
            pt = 100 * Ast.value / (b.value * d.value);
            pc = 100 * Asc.value / (b.value * d.value);

            // k3 depends on the supports. The default case sets nothing, so an unlisted type
            // leaves k3 at 0 and the deflection at 0.
            switch (BeamTy)
            {
                case BeamType.SimplySupported:         // 'simply supported

                    k3 = 0.125;
                    break;

                case BeamType.ContinuousOneEnd:        // 'One end continuous

                    k3 = 0.086;
                    break;

                case BeamType.ContinuousBothEnds:        // 'Both ends continuous

                    k3 = 0.063;
                    break;
                case BeamType.Cantilever:        // 'cantilever

                    k3 = 0.5;
                    break;
                default:

                    break;
            }


            if (WriteToFile == true)
            {
                HTMLUtil.WriteHTMLRow("Support Condition Constant", "As per code Annex-C", "k3", Convert.ToString(k3), "", " ");
            }

            // k4 depends on pt - pc. Here 0.913 is below 1, so k4 = 0.72 * 0.913 / sqrt(1.033) =
            // 0.647.
            if ((pt - pc) < 1)
            {
                k4 = 0.72 * (pt - pc) / Math.Sqrt(pt);

                if (WriteToFile == true)
                {
                    HTMLUtil.WriteHTMLRow("Steel based Constant", "=0.72*(" + pt + "-" + pc + ")/Sqrt(" + pt + ")", "k4", Convert.ToString(k4), "", "= 0.72 * (Pt - Pc) / Sqrt(Pt)");
                }
            }
            else
            {
                k4 = 0.65 * (pt - pc) / Math.Sqrt(pt);

                if (WriteToFile == true)
                {
                    HTMLUtil.WriteHTMLRow("Steel based Constant", "=0.65*(" + pt + "-" + pc + ")/Math.Sqrt(" + pt + ")", "k4", Convert.ToString(k4), "", "= 0.65 * (Pt - Pc) / Sqrt(Pt)");
                }
            }

            ecs = 0.0003;            //' ultimate shrinkage strain of concrete in absence of any experimental data

            // Curvature with a 25 mm cover: 0.647 * 0.0003 / 390 = 4.98e-7 per mm.
            SCS = k4 * ecs / (d.value + dc.value);


            // For a simply supported 6000 mm span: 0.125 * 4.98e-7 * 36,000,000 = 2.24 mm.
            Acs.value = k3 * SCS * Math.Pow(L.value, 2);


            Acs.Unit = d.Unit;
            Acs.UnitString = d.UnitString;
            if (WriteToFile == true)
            {
                HTMLUtil.WriteHTMLRow("Ultimate shrinkage strain of concrete", "As per code Annex-C", "ecs", Convert.ToString(ecs), "", "clause 6.2.4 of IS 456");
                HTMLUtil.WriteHTMLRow("shrinkage curvature", "=" + k4 + "*" + ecs +
                    "/(" + d.value + "+" + dc.value + ")", "Scs", Convert.ToString(SCS), "", "clause C-3.1 of IS 456");


                HTMLUtil.WriteHTMLRow("Deflection due to Shrinkage",
                "=" + k3 + "*" + SCS + "*" + L.value + "^ 2", "acs",
                Convert.ToString(Acs.value), d.UnitString, "clause C-3.1 of IS 456");

            }

            return Acs;

        }


        //' Deflection due to creep
        public static GARDENIA.UnitSystems.Length DeflectionCreep(double CreepCoeft, double MRedF, double MomCon, GARDENIA.UnitSystems.Length b, GARDENIA.UnitSystems.Length d, GARDENIA.UnitSystems.Length dc,
            GARDENIA.UnitSystems.Length Dg, GARDENIA.UnitSystems.Length bw, GARDENIA.UnitSystems.MomentOfInertia Igr, GARDENIA.UnitSystems.MomentOfInertia Itr,
            GARDENIA.UnitSystems.MomentOfInertia Ir, GARDENIA.UnitSystems.MomentOfInertia Ieff, GARDENIA.UnitSystems.Stress Es, GARDENIA.UnitSystems.Stress Ec,
             GARDENIA.UnitSystems.Area Asc, GARDENIA.UnitSystems.Area Ast, GARDENIA.UnitSystems.UnitSystem inSys, GARDENIA.UnitSystems.UnitSystem outSys, bool WriteToFile)
        {

            // Creep deflection is the difference between a long-term deflection using the reduced
            // modulus Ece and a short-term one using Ec, both taken from MomCon. Ir is by ref and
            // is rewritten twice, ending as the cracked inertia for Ec.
            var ACC = default(GARDENIA.UnitSystems.Length);
            string txtCheck = null;

            var AI = 0d;

            var Ece = default(GARDENIA.UnitSystems.Stress);
            var ai = 0d;

            // Ece = Ec / (1 + creep coefficient). For the 1.6 set in BeamDesign, 25,000 / 2.6 =
            // 9,615.
            Ece.value = Ec.value / (1 + CreepCoeft);

            if (WriteToFile == true)
            {
                txtCheck = "=" + Ece.value + "=" + Ec.value + "/ (1 +" + CreepCoeft + ")";
                HTMLUtil.WriteHTMLRow("Effective modulus of elasticity", txtCheck, "Ece", Convert.ToString(Math.Round(Ece.value)), Ece.UnitString, "=Ec.Value / (1 + CreepCoeft)");
            }


            // Cracked inertia using the larger modular ratio Es / Ece.
            MomentsOfInteriaCrackedSection(Igr, ref Ir, Es, Ece, b, d, dc, Asc, Ast, inSys, outSys, WriteToFile);

            // The smaller of the cracked and gross inertias is used for the long-term deflection.
            Ieff.value = (Ir.value < Igr.value) ? Ir.value : Igr.value;
            AI = MRedF * MomCon / (Ece.value * Ieff.value);

            if (WriteToFile == true)
            {
                txtCheck = "= IIf(" + Ir.value + "<" + Igr.value + "," + Ir.value + "," + Igr.value + ")&";
                HTMLUtil.WriteHTMLRow("Effective UnitSystems.Moment of Inertia", txtCheck, "Ieff", Convert.ToString(Math.Round(Ieff.value)), Ieff.UnitString, "= IIf(Ir.Value < Igr.Value, Ir.Value, Igr.Value)");
                txtCheck = "=" + MRedF + "*" + MomCon + " / (" + Ece.value + "*" + Ieff.value + ")";
                HTMLUtil.WriteHTMLRow("Deflection using Ece & Ieff", txtCheck, "aicc", System.Math.Round(AI, 3).ToString(), "mm", "");
            }


            //'***********   ' correction for ai based on Ir
            MomentsOfInteriaCrackedSection(Igr, ref Ir, Es, Ec, b, d, dc, Asc, Ast, inSys, outSys, WriteToFile);

            // Short-term part, using Ec and the cracked inertia just recomputed for Ec. MRedF is 1
            // as passed from DeflectionChecks, so this is MomCon / (Ec * Ir).
            ai = MRedF * MomCon / (Ec.value * Ir.value);

            // Only the extra deflection due to creep, aicc - ai, is returned.
            ACC.value = AI - ai;

            ACC.Unit = d.Unit;
            ACC.UnitString = d.UnitString;

            if (WriteToFile == true)
            {
                txtCheck = "=" + MRedF + "*" + MomCon + "/ (" + Ec.value + "*" + Ir.value + ")";
                HTMLUtil.WriteHTMLRow("Deflection using Ec & Ir", txtCheck, "ai", Convert.ToString(Math.Round(ai, 3)), d.UnitString, "=MRedF * MomCon / (Ec.Value * Ir.Value)");
                HTMLUtil.WriteHTMLRow("Net Deflection acc", "=" + AI + "-" + ai, "acc", Convert.ToString(Math.Round(ACC.value, 3)), d.UnitString, "acc = aicc - ai");
            }

            return ACC;

        }

        /// <summary>
        /// Cracked moment of inertia by the transformed-section method. The neutral axis depth
        /// comes from the steel ratios and the modular ratio, then Ir = m * Ast * d^2 * (1 - k) *
        /// (1 - k / 3). Only Ir reaches the caller.
        /// </summary>
        public static void MomentsOfInteriaCrackedSection(GARDENIA.UnitSystems.MomentOfInertia Igr, ref GARDENIA.UnitSystems.MomentOfInertia Ir,
        GARDENIA.UnitSystems.Stress Es, GARDENIA.UnitSystems.Stress Ec, GARDENIA.UnitSystems.Length b, GARDENIA.UnitSystems.Length d, GARDENIA.UnitSystems.Length dc,
        GARDENIA.UnitSystems.Area Asc, GARDENIA.UnitSystems.Area Ast, GARDENIA.UnitSystems.UnitSystem inSys, GARDENIA.UnitSystems.UnitSystem outSys, bool WriteToFile)
        {

            var xc = default(GARDENIA.UnitSystems.Length);
            var at = 0d;
            var pc = 0d;
            var pt = 0d;
            var k = 0d;

            string txtCheck = null;

            Igr = GARDENIA.UnitSystems.ConvertMomentOfInertia(Igr.value, GARDENIA.UnitSystems.LengthUnits.mm, GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys);
            Ir = GARDENIA.UnitSystems.ConvertMomentOfInertia(Ir.value, GARDENIA.UnitSystems.LengthUnits.mm, GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys);

            // pt and pc here are plain ratios, not percentages, rounded to three places. 942.48 /
            // 91,250 gives 0.010, and 109.5 / 91,250 gives 0.001.
            pt = System.Math.Round(Ast.value / (b.value * d.value), 3);
            pc = System.Math.Round(Asc.value / (b.value * d.value), 3);

            // Modular ratio Es / Ec, rounded to two places.
            at = System.Math.Round(Es.value / Ec.value, 2);
            // Neutral axis depth, rounded to whole units. With modular ratio 8, pt 0.010, pc
            // 0.001, dc 25 and d 365 it is 365 * sqrt(0.00774 + 0.1611) - 32.1 = 150.0 - 32.1,
            // which rounds to 118.
            xc.value = System.Math.Round(d.value * System.Math.Sqrt(at * at * Math.Pow(pt + pc, 2) + 2 * at * (pc * dc.value / d.value + pt)) - at * d.value * (pt + pc), 0);

            xc.UnitString = dc.UnitString;
            k = xc.value / d.value;
            // k = 118 / 365 = 0.323, which gives Ir = 8 * 942.48 * 133,225 * 0.677 * 0.892, about
            // 6.07e8.
            Ir.value = at * Ast.value * Math.Pow(d.value, 2) * (1 - k) * (1 - k / 3);

            if (WriteToFile == true)
            {
                txtCheck = "= " + xc.value + "/" + d.value;
                HTMLUtil.WriteHTMLRow("Cracked UnitSystems.Moment Constant", txtCheck, "K", Convert.ToString(Math.Round(k, 3)), "", "K = x.Value / d.Value");
                txtCheck = "=" + at + "*" + Ast.value + "*" + d.value + "^ 2 * (1 -" + k + ") * (1 -" + k + "/ 3)";
                HTMLUtil.WriteHTMLRow("Cracked UnitSystems.Moment of Inertia", txtCheck, "Ir", Convert.ToString(Math.Round(Ir.value)), Ir.UnitString, "");

            }

        }

        /// <summary>
        /// Fills the gross, transformed and cracked inertias used by the short-term deflection. For
        /// Igr, d + dc is taken as the overall depth.
        /// </summary>
        public static void MomentsOfInertiaTypes(ref GARDENIA.UnitSystems.MomentOfInertia Igr, ref GARDENIA.UnitSystems.MomentOfInertia Itr, ref GARDENIA.UnitSystems.MomentOfInertia Ir, GARDENIA.UnitSystems.Stress Es, GARDENIA.UnitSystems.Stress Ec,
        GARDENIA.UnitSystems.Length b, GARDENIA.UnitSystems.Length d, GARDENIA.UnitSystems.Length dc,
        GARDENIA.UnitSystems.Length Xu, GARDENIA.UnitSystems.Area Asc, GARDENIA.UnitSystems.Area Ast,
        GARDENIA.UnitSystems.UnitSystem inSys, GARDENIA.UnitSystems.UnitSystem outSys, bool WriteToFile)
        {

            var Xc = default(GARDENIA.UnitSystems.Length);
            var at = 0d;
            var pc = 0d;
            var pt = 0d;
            var k = 0d;
            string txtCheck;


            // Gross inertia b * (d + dc)^3 / 12. With a 25 mm cover, 250 * 390^3 / 12 =
            // 1,235,812,500.
            Igr.value = b.value * Math.Pow(d.value + dc.value, 3) / 12;

            Igr = GARDENIA.UnitSystems.ConvertMomentOfInertia(Igr.value, GARDENIA.UnitSystems.LengthUnits.mm, GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys);

            Itr = GARDENIA.UnitSystems.ConvertMomentOfInertia(Itr.value, GARDENIA.UnitSystems.LengthUnits.mm, GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys);

            Ir = GARDENIA.UnitSystems.ConvertMomentOfInertia(Ir.value, GARDENIA.UnitSystems.LengthUnits.mm, GARDENIA.UnitSystems.LengthUnits.mm, inSys, outSys);


            pt = System.Math.Round(Ast.value / (b.value * d.value), 3);
            pc = System.Math.Round(Asc.value / (b.value * d.value), 3);

            at = System.Math.Round(Es.value / Ec.value, 2);
            // Same neutral axis expression as in MomentsOfInteriaCrackedSection, built from the
            // same rounded ratios.
            Xc.value = System.Math.Round(d.value * System.Math.Sqrt(at * at * Math.Pow(pt + pc, 2) + 2 * at * (pc * dc.value / d.value + pt)) - at * d.value * (pt + pc), 0);

            Xc.UnitString = dc.UnitString;

            if (WriteToFile == true)
            {
                txtCheck = "=" + d.value + "* Sqrt(" + at + "^ 2 * (" + pt + "+" + pc + ") ^ 2 + 2 *" + at + "* (" + pc + "*" + dc.value +
                    "/" + d.value + "+" + pt + ")) -" + at + "*" + d.value + "* (" + pt + "+" + pc + ")";
                HTMLUtil.WriteHTMLRow("Depth of NA with Prov Steel", txtCheck, "Xu", Convert.ToString(Math.Round(Xc.value)), Xc.UnitString, "");
                txtCheck = "=1 / 12 *" + b.value + "*" + d.value + "^ 3 +" + b.value + "*" + d.value + "* (" + Xc.value + "-" + d.value +
                    "/ 2) ^ 2 + (" + at + "*" + Asc.value + ") * (" + Xc.value + "-" + d.value + ") ^ 2 +" + at + "*" +
                    System.Math.Round(Ast.value) + "* (" + d.value + "-" + Xc.value + ") ^ 2";
                HTMLUtil.WriteHTMLRow("Transformed UnitSystems.Moment of Inertia", txtCheck, "Itr", Convert.ToString(Math.Round(Itr.value)), Itr.UnitString, "");
            }

            Itr.value = System.Math.Round((1 / 12.0d) * b.value * Math.Pow(d.value, 3) + b.value * d.value * Math.Pow(Xc.value - d.value / 2.0d, 2)
                                  + at * Asc.value * Math.Pow(Xc.value - d.value, 2) + at * Ast.value * Math.Pow(d.value - Xc.value, 2), 0);

            k = System.Math.Round(Xc.value / d.value, 3);

            // k is rounded to three places before Ir is computed, whereas the cracked-section
            // method uses it unrounded.
            Ir.value = at * Ast.value * Math.Pow(d.value, 2) * (1 - k) * (1 - k / 3);

            if (WriteToFile == true)
            {
                txtCheck = "= " + Xc.value + "/" + d.value;
                HTMLUtil.WriteHTMLRow("Cracked UnitSystems.Moment Constant", txtCheck, "K", Convert.ToString(Math.Round(k, 3)), "", "K = x.Value / d.Value");
                txtCheck = "=" + at + "*" + Ast.value + "*" + d.value + "^ 2 * (1 -" + k + ") * (1 -" + k + "/ 3)";
                HTMLUtil.WriteHTMLRow("Cracked UnitSystems.Moment of Inertia", txtCheck, "Ir", Convert.ToString(Math.Round(Ir.value)), Ir.UnitString, "");
            }

        }

        // 'Slenderness limit checks
        public static void SlendernessLimitChecks(GARDENIA.UnitSystems.Length L, GARDENIA.UnitSystems.Length b, GARDENIA.UnitSystems.Length d, BeamType BeamTy, bool WriteToFile)
        {

            // A non-cantilever must keep its span below both 60 * b and 250 * b^2 / d; a
            // cantilever must stay below 25 * b and 100 * b^2 / d. L is in mm, and d is the
            // effective depth from BeamDesign.
            if (BeamTy != BeamType.Cantilever)
            {
                // For b 250 and d 365: 60 * 250 = 15,000 and 250 * 62,500 / 365 = 42,808, so a
                // span under 15,000 mm passes.
                if (L.value < (60.0d * b.value) && L.value < (250.0d * Math.Pow(b.value, 2) / d.value))
                {
                    if (WriteToFile == true)
                    {
                        HTMLUtil.WriteHTMLRow("The beam passes slender check", "span: " + L.value + "is less than the lower of 60 *" + b.value +
                                        " and 250 *" + b.value + "^ 2/" + d.value, "", "", "", "");
                    }
                }
                else
                {
                    // A failing non-cantilever gets a message box whatever the value of
                    // WriteToFile.
                    Microsoft.VisualBasic.Interaction.MsgBox("The beam FAILS slender check");
                    if (WriteToFile == true)
                        HTMLUtil.WriteHTMLRow("The beam FAILS slender check", "span: " + L.value + "is greater than 60 *" + b.value +
                        " and/or 250 *" + b.value + "^ 2/" + d.value, "", "", "", "");
                }
            }
            else
            {
                // For a cantilever with b 250 and d 365 the limits are 6,250 and 17,123, so the
                // span must be under 6,250 mm. Both outcomes in this branch show a message box.
                if (L.value < (25.0d * b.value) && L.value < (100 * Math.Pow(b.value, 2) / d.value))
                {
                    Microsoft.VisualBasic.Interaction.MsgBox("The beam passes slender ckeck");
                    if (WriteToFile == true)
                        HTMLUtil.WriteHTMLRow("The beam passes slender check", "span: " + L.value + "is less than the lower of < 25 *" + b.value +
                            " and 100 *" + b.value + "^ 2/" + d.value, "", "", "", "");
                }
                else
                {
                    Microsoft.VisualBasic.Interaction.MsgBox("The beam FAILS slender ckeck");

                    if (WriteToFile == true)
                    {
                        HTMLUtil.WriteHTMLRow("The beam FAILS slender check", "span: " + L.value + "is greater than 25 *" + b.value +
                        " and/or 100 *" + b.value + "^ 2/" + d.value, "", "", "", "");
                    }

                }
            }
        }

        // ' check for serviceability (crack width)
        public static void ServiceabilityChecks(GARDENIA.UnitSystems.Length[] Wcr, GARDENIA.UnitSystems.Length WcrLimit, GARDENIA.UnitSystems.Length b, GARDENIA.UnitSystems.Length Dg, GARDENIA.UnitSystems.Length dc, GARDENIA.UnitSystems.Length Xu,
            GARDENIA.UnitSystems.Area Ast, GARDENIA.UnitSystems.Stress Es, GARDENIA.UnitSystems.Length m_bar,
                                     bool IsColumn, GARDENIA.UnitSystems.Stress fck, GARDENIA.UnitSystems.Area Ac, GARDENIA.UnitSystems.Force Pu, bool WriteToFile)
        {
            // For a beam, computes the crack width at the bottom corner and at the soffit from the
            // average steel strain. For a column, it only reports by message box whether the check
            // applies. When WriteToFile is true, both widths are compared with WcrLimit.
            try
            {

                var Z = default(GARDENIA.UnitSystems.Length);
                var Z2 = default(GARDENIA.UnitSystems.Length);
                var a1 = 0d;
                var D1 = default(GARDENIA.UnitSystems.Length);
                var Hy = default(GARDENIA.UnitSystems.Length);
                var Hx = default(GARDENIA.UnitSystems.Length);
                var e1 = 0d;
                var h2 = 0d;

                string txtCheck = null;

                if (IsColumn == false)
                {
                    // Hy is the depth to the bar centre, Dg minus half the bar minus the cover:
                    // 400 - 10 - 25 = 365.
                    Hy.value = Dg.value - m_bar.value / 2 - dc.value;
                    // a1 = 1 / Ast, rounded to five places, is the first term of the strain. 1 /
                    // 942 gives 0.00106.
                    a1 = System.Math.Round(1 / Ast.value, 5);

                    D1.value = Dg.value;
                    Hx.value = dc.value;

                    // The second term subtracts b * (Dg - Xu) * (a - Xu) / (3 * Ast * Es * (Hy -
                    // Xu)), with a = Dg. Xu must stay below Hy, or the denominator becomes zero or
                    // negative.
                    e1 = System.Math.Round(a1 - (b.value) * (Dg.value - Xu.value) * (D1.value - Xu.value) / (3 * Ast.value * Es.value * (Hy.value - Xu.value)), 5);
                    if ((WriteToFile == true))
                    {
                        HTMLUtil.WriteHTMLRow("Dist from compression face", "=" + Dg.value, "a", Convert.ToString(D1.value), "mm", "a=Dg >> Clause 43.1 & 26.3.2");
                        HTMLUtil.WriteHTMLRow("Initial fy strain @ level considered", "=1/" + Ast.value, "e1", Convert.ToString(a1), "", "e1 = 1 / Ast.Value");
                        txtCheck = "= " + a1 + "-((" + b.value + "*(" + Dg.value + "-" + Xu.value + ")*(" + D1.value + "-" + Xu.value + "))/(3 *" + Ast.value + "*" + Es.value + "*(" + Hy.value + "-" + Xu.value + ")))";
                        HTMLUtil.WriteHTMLRow("Ave fy strain @ level considered", txtCheck, "em", Convert.ToString(e1), "", "e1 - ((b.Value * (Dg.Value - Xu.Value) * (a.Value - Xu.Value)) / (3 * Ast.Value * Es.Value * (D.Value - Xu.Value)))");
                    }

                    //'distance from the crack considered to the surface of the nearest longitudinal bar (corner)
                    h2 = dc.value + m_bar.value / 2;
                    // Corner distance acr: h2 = 25 + 10 = 35, so sqrt(2 * 35^2) - 10 = 49.50 - 10
                    // = 39.50.
                    Hx.value = System.Math.Round(System.Math.Sqrt(2 * Math.Pow(h2, 2)) - m_bar.value / 2, 2);

                    // Width is 3 * acr * em / (1 + 2 * (acr - cover) / (Dg - Xu)). With acr 39.5,
                    // cover 25, Dg 400 and Xu 150 the denominator is 1 + 29 / 250 = 1.116, giving
                    // 106.2 * em.
                    Z.value = System.Math.Round(3 * Hx.value * e1 / (1 + (2 * (Hx.value - dc.value)) / (Dg.value - Xu.value)), 3);

                    if (WriteToFile == true)
                    {
                        HTMLUtil.WriteHTMLRow("Eff cover corner", "=" + dc.value + "+" + m_bar.value + "/ 2", "effCover", Convert.ToString(h2), "mm", "effCover = dc.Value + m_bar.Value / 2");
                        txtCheck = "=Sqrt(2 * " + h2 + "^ 2)-" + m_bar.value + " / 2";
                        HTMLUtil.WriteHTMLRow("Dist surface of bar ", txtCheck, "acr", Convert.ToString(Hx.value), "mm", "Sqrt(2 * effCover ^ 2) - m_bar / 2");
                        txtCheck = "=3 *" + Hx.value + "*" + e1 + "/ (1 + 2 * (" + Hx.value + "-" + dc.value + ")/(" + Dg.value + "-" + Xu.value + "))";
                        HTMLUtil.WriteHTMLRow("Crack width at mid span bottom corner", txtCheck, "Wcr", Convert.ToString(Math.Round(Z.value, 4)), "mm", " Annex-F of IS 456");
                    }

                    //'distance from the crack considered to the surface of the nearest longitudinal bar (soffit)
                    Hx.value = dc.value;
                    // At the soffit, acr equals the cover, so the denominator is 1 and the width
                    // is 3 * cover * em, or 75 * em for a 25 mm cover.
                    Z2.value = System.Math.Round(3 * Hx.value * e1 / (1 + (2 * (Hx.value - dc.value)) / (Dg.value - Xu.value)), 3);

                    if (WriteToFile == true)
                    {
                        HTMLUtil.WriteHTMLRow("Dist surface of bar", "=" + dc.value, "dc", Convert.ToString(dc.value), "mm", "= dc");
                        txtCheck = "=3 *" + Hx.value + "*" + e1 + "/ (1 + 2 * (" + Hx.value + "-" + dc.value + ")/(" + Dg.value + "-" + Xu.value + "))";
                        HTMLUtil.WriteHTMLRow("Crack width at mid span soffit", txtCheck, "Wcr", Convert.ToString(Math.Round(Z2.value, 3)), "mm", " Annex-F of IS 456");
                    }
                }
                else
                {
                    // Column branch: compares Pu with 0.2 * fck * Ac and reports by message box. Z
                    // and Z2 keep their default widths of zero, so the later comparison reports
                    // the crack width as within limits.
                    if (Pu.value > (0.2 * fck.value * Ac.value))
                    {
                        Microsoft.VisualBasic.Interaction.MsgBox("Serviceability check OK since " + (Pu.value) + "> 0.2 * " + (fck.value) + "*" + (Ac.value) + ". No need to be checked Clause 43.2 of IS 456");
                    }
                    else
                    {
                        Microsoft.VisualBasic.Interaction.MsgBox("Serviceability ckecks required since " + (Pu.value) + "< 0.2 * " + (fck.value) + "*" + (Ac.value) + ". Needs to be designed as flexural member Clause 43.2 of IS 456");
                    }
                }

                if (WriteToFile == true)
                {
                    // Either width above the limit fails the beam.
                    if (Z.value > WcrLimit.value || Z2.value > WcrLimit.value)
                    {
                        HTMLUtil.WriteHTMLHeaderBoldRow("The beam FAILS for excessive crack width",
                            "Wcr: >" + WcrLimit.value + " " + WcrLimit.UnitString + "Clause 43.1 & 26.3.2 & Annex F of IS 456");
                    }
                    else
                    {
                        HTMLUtil.WriteHTMLHeaderBoldRow("The crack width is with in limits ", "blue");
                    }
                }
            }
            catch (Exception)
            {

            }
        }

        public static void sqZones()
        {
            string[] mCheckID = new string[3];

            mCheckID[0] = "III";            // 'Table-2 of 13828-1993
            mCheckID[0] = "IV";
            mCheckID[0] = "V";


        }

        //******************************************************************************
        public static bool sqBeamMaxAxialStressCheck(GARDENIA.UnitSystems.Stress fc, GARDENIA.UnitSystems.Stress fck)
        {
            bool isToCorrect = false;

            isToCorrect = false;
            // Returns true when the stress is below one tenth of fck; with fck 25, that is any fc
            // under 2.5.
            if (fc.value < (0.1 * fck.value))
            {
                isToCorrect = true;
            }

            return isToCorrect;
        }

        //'Minimum ultimate yield stress F_y of reinforcing bars (clause 15.3)

        public static void sqMaxfy(GARDENIA.UnitSystems.Stress fyMin)
        {
            fyMin.value = 415;
        }

        //'Minimum characteristic strength of concrete fck (clause 15.3)

        public static void sqMinfck(ref GARDENIA.UnitSystems.Stress fckMin, int sStorys)
        {

            //' Minimum Characteristic Strength of Concrete

            if (sStorys > 3)
            {
                // Raises the minimum to 20 only above three storeys. Otherwise the caller's value
                // is left as it was.
                fckMin.value = 20.0d;

            }
        }

        //'Hook length: larger of 10 bar diameters and 75 mm


        public static void sqBeamColHoopHookValue(ref GARDENIA.UnitSystems.Length HoopHook, GARDENIA.UnitSystems.Length barDia)

        {
            // Adds the larger of 75 and 10 bar diameters to the current hook value. An 8 mm bar
            // adds 80; a 6 mm bar adds 75, since 60 is below 75.
            HoopHook.value = (10 * (barDia.value) < 75) ? (HoopHook.value + 75) : (HoopHook.value + 10 * (barDia.value));
        }

        //'Width to depth ratio shall be more than 0.3


        public static string sqBeamWidthDepthRatio(GARDENIA.UnitSystems.Length width, GARDENIA.UnitSystems.Length depth)
        {

            //'Width to depth ratio

            double ratio = 0;
            ratio = width.value / depth.value;


            string sRatio;
            // Only a ratio strictly above 0.3 passes: 250 / 400 = 0.625 passes, while exactly 0.3
            // needs review.
            if (ratio > 0.30)
            {
                sRatio = "pass";
            }

            else
            {
                sRatio = "width-to-depth ratio needs review";

            }


            return sRatio;
        }

        //Minimum Width (b)    = 200 mm;  (clause 6.2.1 IS13920-1993)


        public static void sqBeamMinDepth(ref GARDENIA.UnitSystems.Length width)
        {
            // Raises the width to 200 when it is 200 or less. 180 becomes 200, and 250 stays.
            width.value = (width.value > 200) ? width.value : 200;

        }


        //'Max Depth =  clear_span/ 4  (clause 6.2.1(e) IS13920-1993)

        public static void sqBeamMaxDepth(ref GARDENIA.UnitSystems.Length depth, GARDENIA.UnitSystems.Length clearSpan)
        {
            // Caps the depth at a quarter of the clear span, so a 5000 mm span allows at most
            // 1250.
            depth.value = (depth.value > (clearSpan.value * 1.0d / 4.0d)) ? (clearSpan.value * 1.0d / 4.0d) : depth.value;
        }

        //'Tension steel ratio on any face at any section shall not be less than 0.24


        public static void sqBeamMinSteelRatio(ref GARDENIA.UnitSystems.Percentage pmin)
        {

            // Applies a floor of 0.24, so 0.2 becomes 0.24.
            pmin.value = (pmin.value < 0.24) ? 0.24 : pmin.value;
        }

        //'p_t max = 2.5    ( 26.5.1.1 - e of IS 456 : 2000)

        public static void sqBeamMaxSteelRatio(ref GARDENIA.UnitSystems.Percentage pmax)
        {

            // Applies a cap of 2.5, so 3.0 becomes 2.5.
            pmax.value = (pmax.value > 2.5) ? 2.5 : pmax.value;
        }


        //'Compression reinforcement at least half of the tension reinforcement

        public static void sqBeamCompressionTensionSteelRatio(ref GARDENIA.UnitSystems.Percentage pc, GARDENIA.UnitSystems.Percentage pt)
        {
            // Raises pc to half of pt when it is smaller. pt 1.2 with pc 0.4 gives 0.6.
            pc.value = ((pc.value) < (pt.value / 2d)) ? pt.value / 2d : pc.value;
        }

        //'Pmin >= Pmax/4

        public static void sqBeamMinMaxSteelRatio(ref GARDENIA.UnitSystems.Percentage pmin,
            GARDENIA.UnitSystems.Percentage pmax)
        {


            // Raises pmin to a quarter of pmax, so pmax 2.5 needs a pmin of at least 0.625.
            pmin.value = (pmin.value < (pmax.value / 4)) ? pmax.value / 4 : pmin.value;
        }


        //'Anchorage length at external joint (= Ld + 10 bar dia)


        public static GARDENIA.UnitSystems.Length sqBeamLDBothFacesExternalJoint(GARDENIA.UnitSystems.Length LdMin,
            GARDENIA.UnitSystems.Length barDia, bool IsExtJoint)
        {
            var ldBChk = default(GARDENIA.UnitSystems.Length);

            // External joints add 10 bar diameters to the development length, so Ld 800 with a 20
            // mm bar gives 1000. Other joints return Ld unchanged.
            if (IsExtJoint == false)
            {

                ldBChk.value = LdMin.value;
            }
            else
            {

                ldBChk.value = LdMin.value + 10 * barDia.value;
            }
            return ldBChk;
        }


        //'Lapping zone: from 2h to 2h + Ld


        public static void sqBeamLappingChainage(ref GARDENIA.UnitSystems.Length lapStChain1, ref GARDENIA.UnitSystems.Length lapStChain2,
            GARDENIA.UnitSystems.Length Ld, GARDENIA.UnitSystems.Length eDepth, GARDENIA.UnitSystems.Length clearSpan)

        {
            // The lap zone runs from 2 * eDepth to 2 * eDepth + Ld. eDepth 365 and Ld 800 give 730
            // to 1530.
            lapStChain1.value = 2 * (eDepth.value);
            lapStChain2.value = (2 * (eDepth.value) + Ld.value);
        }

        public static void sqBeamHoopDiaMin(ref GARDENIA.UnitSystems.Length HoopDia,
            GARDENIA.UnitSystems.Length LimitingClearSpan,
            GARDENIA.UnitSystems.Length ClearSpan)
        {
            LimitingClearSpan.value = 5000;

            // LimitingClearSpan is set to 5000 before the test, whatever value the caller passed.
            // Spans above 5000 get 8, and all others get 6.
            HoopDia.value = (ClearSpan.value > LimitingClearSpan.value) ? 8 : 6;
        }

        public static void sqBeamColHoopSpacingLapJoint(GARDENIA.UnitSystems.Length hoopSpacing)
        {


            hoopSpacing.value = (hoopSpacing.value > 150) ? 150 : hoopSpacing.value;
        }



        //' Design Shear Force

        public static void sqBeamDesignShearForce(GARDENIA.UnitSystems.Length Lab, GARDENIA.UnitSystems.Moment MuAs,
            GARDENIA.UnitSystems.Moment MuAh, GARDENIA.UnitSystems.Moment MuBs, GARDENIA.UnitSystems.Moment MuBh,
            GARDENIA.UnitSystems.Force VaDL, GARDENIA.UnitSystems.Force VbDL, ref GARDENIA.UnitSystems.Force Vua,
            ref GARDENIA.UnitSystems.Force Vub)
        {

            double ShearFa = 0;
            double ShearFb = 0;

            double ShearFaF = 0;
            double ShearFbF = 0;

            // First case: the dead-load shear is reduced at end A and increased at end B by 1.4 *
            // (MuAs + MuBh) / Lab. The second case reverses the signs, using 1.4 * (MuAh + MuBs) /
            // Lab.
            ShearFa = VaDL.value - (1.4) * (MuAs.value + MuBh.value) / Lab.value;
            ShearFb = VbDL.value + (1.4) * (MuAs.value + MuBh.value) / Lab.value;

            ShearFaF = VaDL.value + (1.4) * (MuAh.value + MuBs.value) / Lab.value;
            ShearFbF = VbDL.value - (1.4) * (MuAh.value + MuBs.value) / Lab.value;

            // Each end keeps the case with the larger magnitude, sign included, and a tie goes to
            // the second case. Example: VaDL = VbDL = 100, Lab 5 and moment sums of 100 and 150
            // give 72 or 142 at A and 128 or 58 at B, so Vua is 142 and Vub is 128.
            Vua.value = (System.Math.Abs(ShearFa) > System.Math.Abs(ShearFaF)) ? ShearFa : ShearFaF;
            Vub.value = (System.Math.Abs(ShearFb) > System.Math.Abs(ShearFbF)) ? ShearFb : ShearFbF;
        }




        //'Hoop Spacing at critical section   (Seismic)
        //'Hoop Spacing Non Critical Section   (Seismic)
        //'s = MIN(d/2,s_(design))

        public static void sqBeamHoopSpacingCriticalSection(ref GARDENIA.UnitSystems.Length hsp, GARDENIA.UnitSystems.Length eDepth,
            GARDENIA.UnitSystems.Length MinMainBarDia)

        {
            // The spacing is the lesser of d / 4 and 8 bar diameters, but not under 100. d 365
            // with a 16 mm bar gives min(91.25, 128) = 91.25, which is raised to 100.
            hsp.value = Math.Max(Math.Min(eDepth.value / 4, 8 * (MinMainBarDia.value)), 100);
        }

        public static void sqBeamHoopSpacingNonCriticalSection(ref GARDENIA.UnitSystems.Length hsp, GARDENIA.UnitSystems.Length DesignSpacing,
            GARDENIA.UnitSystems.Length eDepth)
        {
            // Takes the lesser of the design spacing and d / 2, so 200 with d 365 gives 182.5.
            hsp.value = Math.Min(DesignSpacing.value, eDepth.value / 2);
        }



        //'COLUMN
        //'Member should be column if axial forces exceed 0.1 * fck * Area of the cross section


        public static bool sqColsApplicability(GARDENIA.UnitSystems.Stress fck, GARDENIA.UnitSystems.Stress fckFactored)
        {
            bool IsCol = false;



            // Returns true when the factored value is above one tenth of fck; an equal value
            // counts as false.
            if (fckFactored.value > (fck.value * 0.1))
            {
                IsCol = true;

            }
            else
            {
                IsCol = false;

            }

            return IsCol;
        }

        //'*****************************************************************************


        //'Minimum section dimension


        public static GARDENIA.UnitSystems.Length sqColsMinDim(GARDENIA.UnitSystems.Length Lab, GARDENIA.UnitSystems.Length leastDim)
        {
            var mindim = default(GARDENIA.UnitSystems.Length);

            // Returns 200 for a length below 4000, and 300 from 4000 up.
            mindim.value = (Lab.value < 4000) ? 200 : 300;


            return mindim;
        }


        //'Ratio between least and large dimension shall not be less than 0.4



        public static double sqColsMinMaxDimRatio(GARDENIA.UnitSystems.Length largeDim, GARDENIA.UnitSystems.Length leastDim)
        {

            double ratio;
            // Returns 0.4 when the least side is under 0.4 of the large side, and the actual ratio
            // otherwise. 300 / 500 gives 0.6; 150 / 500 gives 0.4.
            ratio = (largeDim.value * 0.4 > leastDim.value) ? 0.4 : (leastDim.value / largeDim.value);

            return ratio;
        }


        //' Laps, if any, shall be Staggered

        public static void sqColLapLoc(ref GARDENIA.UnitSystems.Length LapLoc1, ref GARDENIA.UnitSystems.Length LapLoc2,
            GARDENIA.UnitSystems.Length Ld, GARDENIA.UnitSystems.Length UnSupLen)
        {

            // Laps sit Ld either side of mid-height. An unsupported length of 3000 with Ld 600
            // gives 900 and 2100.
            LapLoc1.value = (UnSupLen.value / 2) - Ld.value;
            LapLoc2.value = (UnSupLen.value / 2) + Ld.value;
        }



        public static void sqMinSteelArchProjection()
        {


            var len = default(GARDENIA.UnitSystems.Length);
            var pt = default(GARDENIA.UnitSystems.Percentage);

            pt.value = (len.value > 100) ? pt.value : 0;

        }



        //'Cross tie required where hoop leg exceeds 300 mm


        public static bool sqColCrossTieRequired(GARDENIA.UnitSystems.Length hoopLeg)
        {
            bool IsRequired = false;

            IsRequired = false;
            // A leg strictly over 300 needs a cross tie; a 300 leg does not.
            if (hoopLeg.value > 300)
            {
                IsRequired = true;
            }

            return IsRequired;
        }


        public static void sqColHoopSpacingMax(GARDENIA.UnitSystems.Length leastDim, GARDENIA.UnitSystems.Length hoopSpacing)

        {

            hoopSpacing.value = (hoopSpacing.value > leastDim.value / 2) ? leastDim.value / 2 : hoopSpacing.value;
        }



        //'DESIGN FOR SHEAR FORCE

        public static void sqColShearForceDesign(ref GARDENIA.UnitSystems.Force Vu, GARDENIA.UnitSystems.Moment MubL, GARDENIA.UnitSystems.Moment MubRL, GARDENIA.UnitSystems.Length StoreyHeight)
        {
            // Column shear is 1.4 * (sum of beam moments) / storey height. Beam moments of 60 and
            // 40 with a storey height of 3 give 1.4 * 100 / 3 = 46.7.
            try
            {
                //'shear from the connected beam
                Vu.value = (1.4) * (MubL.value + MubRL.value) / StoreyHeight.value;
            }
            catch
            {

            }
        }


        public static void sqColCriticalLength(GARDENIA.UnitSystems.Length L0, GARDENIA.UnitSystems.Length ClearSpan, GARDENIA.UnitSystems.Length LeastLatDim, bool isColVaryingStiffness,
            GARDENIA.UnitSystems.Length PointOfContracflecture, bool isShearWallSupported)

        {

            try
            {
                double[] ArrLy = new double[4];

                ArrLy[0] = LeastLatDim.value;
                ArrLy[1] = ClearSpan.value / 6;
                ArrLy[2] = 450;
                L0.value = Max(ArrLy);


                if (PointOfContracflecture.value < (ClearSpan.value / 4) || PointOfContracflecture.value > ((3 * ClearSpan.value) / 4))
                {
                    L0 = ClearSpan;
                }

                if (isColVaryingStiffness)
                {
                    L0 = ClearSpan;
                }

            }

            catch
            {

            }

        }


        /// <summary>
        /// Returns the largest value in the array by scanning from the first element; an empty
        /// array throws. {300, 500, 450, 0} gives 500.
        /// </summary>
        public static double Max(double[] values)
        {

            double maxY = 0;
            int I = 0;
            maxY = values[0];

            for (I = 0; I <= Information.UBound(values) - 1; I++)
            {
                if (values[I + 1] > maxY)
                {
                    maxY = values[I + 1];
                }
            }

            return maxY;
        }


        //'Hoop spacing shall not exceed


        public static void sqColSplConfReinfMaxHoopSpacing(ref GARDENIA.UnitSystems.Length hoopSpacing, GARDENIA.UnitSystems.Length ClearHt, GARDENIA.UnitSystems.Length leastDim)
        {
            try
            {
                // Clamps in order: at most leastDim / 4, then at most 100, then at least 75. The
                // floor comes last and wins, so leastDim 250 gives 62.5, raised to 75, while
                // leastDim 400 gives 100.
                hoopSpacing.value = (hoopSpacing.value > (leastDim.value / 4)) ? (leastDim.value / 4) : (hoopSpacing.value);

                hoopSpacing.value = (hoopSpacing.value > 100) ? 100 : hoopSpacing.value;

                hoopSpacing.value = (hoopSpacing.value < 75) ? 75 : hoopSpacing.value;
            }

            catch
            {

            }


        }


        //'*****************************************************************************
        //'FOOTINGS

        public static void sqColFootingConfiningLength()
        {

            var Lb = default(GARDENIA.UnitSystems.Length);


            Lb.value = (Lb.value < 300) ? Lb.value : Lb.value;

        }



        //'SPECIAL CONFINING REINFORCEMENT
        //' For circular hoops: Ash = 0.09 x s x D x (fck/fy) x (Ag/Ak - 1)


        public static void sqColSplConfReinfCircular(ref GARDENIA.UnitSystems.Area Ash, GARDENIA.UnitSystems.Length Spacing,
            GARDENIA.UnitSystems.Area Ag, GARDENIA.UnitSystems.Area Ak, GARDENIA.UnitSystems.Stress fck, GARDENIA.UnitSystems.Stress fy)
        {
            try
            {
                var D1 = default(GARDENIA.UnitSystems.Length);
                // Ak is the core's area, Pi / 4 * D^2, so the core diameter D comes from it.
                D1.value = Math.Sqrt(4 * Ak.value / Math.PI);


                // Ash = 0.09 * s * D * fck / fy * (Ag / Ak - 1). With s 100, D 300, fck 25, fy 415
                // and Ag / Ak 1.5 this gives 0.09 * 100 * 300 * 0.0602 * 0.5 = 81.3.
                Ash.value = 0.09 * Spacing.value * D1.value * fck.value / fy.value * (Ag.value / Ak.value - 1);
            }

            catch
            {

            }
        }


        // 'for rectangular hoops
        // '     Ash = 0.18 x s x h x (fck/fy) x (Ag/Ak - 1)


        public static void sqColSplConfReinfRectangular(ref GARDENIA.UnitSystems.Area Ash, GARDENIA.UnitSystems.Length Spacing,
           GARDENIA.UnitSystems.Area Ag, GARDENIA.UnitSystems.Area Ak, GARDENIA.UnitSystems.Stress fck,
            GARDENIA.UnitSystems.Stress fy, GARDENIA.UnitSystems.Length largeDimHoop)
        {
            try
            {
                // Rectangular form, with h the larger hoop dimension. s 100, h 300, fck 25, fy 415
                // and Ag / Ak 1.5 give 162.7.
                Ash.value = (0.18 * Spacing.value * largeDimHoop.value * fck.value / fy.value * (Ag.value / Ak.value - 1));
            }

            catch
            {

            }
        }


        //'JOINTS OF FRAMES


        public static void JointsOfFrames()
        {



        }


        //'SHEAR WALLS


        public static void ShearWalls()
        {

            try
            {
                var tx = default(GARDENIA.UnitSystems.Stress);
                var P1 = default(GARDENIA.UnitSystems.Force);
                var d = default(GARDENIA.UnitSystems.Length);
                var b = default(GARDENIA.UnitSystems.Length);

                tx.value = P1.value / (d.value * b.value);

                var L = default(GARDENIA.UnitSystems.Length);
                var Vus = default(GARDENIA.UnitSystems.Force);
                var fys = default(GARDENIA.UnitSystems.Stress);
                var Ash = 0d;

                Vus.value = 0.87 * fys.value * Ash * b.value / L.value;
            }

            catch
            {

            }
        }



    }
}
