/*
 * Computes wind pressures on a building and writes each step to an HTML calculation report.
 * WindLoadCalculation takes plan length, breadth and height from the slab outlines and levels, and
 * tributary areas from active beams when the structure is framed. It reads the terrain categories
 * from option rows, then calls the factor helpers and the internal and external pressure
 * coefficient routines. Every helper writes its own rows to the report, so all of them run between
 * the report open and close that WindLoadCalculation performs. Table lookups go through
 * InterpolatedValue, and the result is the floor levels above datum with a design pressure for
 * each.
 */
using System;
using System.Windows.Forms;
using System.Collections.Generic;
using Microsoft.VisualBasic;
using System.Linq;
using System.Management;
using static GARDENIA.UnitSystems;

namespace MelnoNix
{
    /// <summary>
    /// The four fields read Rows[0] of their option tables when an instance is created, so each of
    /// those tables needs at least one row before construction. drk1 supplies zone, speed, opening
    /// area and shape flags, drk2 the terrain-category IDs and drk3 the topography inputs.
    /// </summary>
    public class WindLoad : IDisposable
    {
        DBOptions.EarthQuakeDetailsRow drEarthQuake = (DBOptions.EarthQuakeDetailsRow)ProESTMDI.ME.dsReBarOptions.EarthQuakeDetails.Rows[0];
        DBOptions.Windk1Row drk1 = (DBOptions.Windk1Row)ProESTMDI.ME.dsReBarOptions.Windk1.Rows[0];
        DBOptions.WindK2Row drk2 = (DBOptions.WindK2Row)ProESTMDI.ME.dsReBarOptions.WindK2.Rows[0];
        DBOptions.WindK3Row drk3 = (DBOptions.WindK3Row)ProESTMDI.ME.dsReBarOptions.WindK3.Rows[0];

        /// <summary>
        /// Dispose does nothing beyond calling GC.SuppressFinalize; no field is released here.
        /// </summary>
        public void Dispose()
        {
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// fName names the report file, StrcutureClass selects the risk-coefficient case (1–4) and
        /// StructureNature the cyclonic factor (1, 2 or other). Returns a two-item list: the
        /// ascending array of slab levels above datum and the Stress array of design pressures per
        /// level. The pressure array holds the values from the last short-side pass.
        /// </summary>
        public List<object> WindLoadCalculation(string fName, int StrcutureClass, int StructureNature)
        {
            ProESTPlus.PEDefaults.OptionsRow drOp = ProESTMDI.ME.dsDefaults.Options[0];
            string zoneNum = drk1.WindZoneId.ToString();
            double windBasicMeansSpeed = drk1.WindZone;
            double OpeningAreas = drk1.OpeningAreas;
            bool isCircular = drk1.IsCircular;
            bool isCyclone = drk1.IsCycloneAffected;
            double AveColumnSpacingLongSide = 0;
            double AveColumnSpacingShortSide = 0;

            bool IsFrameStructure = drk1.IsFrameStructure;
            bool ismultiTerrain = drk2.IsMultiTerrain;
            bool isTopo = drk3.IsTopoEffect;
            // IDs are stored in a fixed order: long side 1, long side 2, short side 1, short side
            // 2 for the primary exposure, then the same four for the secondary exposure when
            // multi-terrain is on. The side loops further down index into this order, so it must
            // stay as built.
            List<int> xMultiEnabled = new List<int>();
            xMultiEnabled.Add(drk2.Pri_LongSide1);
            xMultiEnabled.Add(drk2.Pri_LongSide2);
            xMultiEnabled.Add(drk2.Pri_ShortSide1);
            xMultiEnabled.Add(drk2.Pri_ShortSide2);
            if (ismultiTerrain)
            {
                xMultiEnabled.Add(drk2.Sec_LongSide1);
                xMultiEnabled.Add(drk2.Sec_LongSide2);
                xMultiEnabled.Add(drk2.Sec_ShortSide1);
                xMultiEnabled.Add(drk2.Sec_ShortSide2);
            }
            List<string> xTerrainCat = new List<string>();
            foreach (int cat in xMultiEnabled)
            {
                // Category names are kept alongside the IDs. The multi-terrain check compares
                // these names, while the pressure calls use the numeric IDs.
                xTerrainCat.Add(ProESTMDI.ME.dsReBarOptions.TerrainCategory.FindByID(cat).Category);
            }
            double openArea = 0;
            string permeabilte = null;
            double arShortSide = 0, arLongSide = 0, arRoof = 0, tribuLongSide = 0, tribuShortSide = 0, tribuRoof = 0;
            List<object> xReturn = new List<object>();
            Length L = new Length(), B = new Length(), H = new Length();
            double[] fc = null;

            int i = 0;

            Stress[,] fWc;

            // H starts at double.MinValue so the first slab level replaces it. The Ax/Cx/Ay/Cy
            // seeds work the same way to build the plan bounding box.
            H.value = double.MinValue;
            double Ax = double.MaxValue, Cx = double.MinValue, Ay = double.MaxValue, Cy = double.MinValue;
            List<double> slevel = new List<double>();

            HTMLUtil.HTMLFileOpenToWriteForDesigns(fName, HTMLUtil.FCBSType.WindLoad);
            foreach (BuildingDBase.SLABRow sl in ProESTMDI.ME.dsbuildingDBase.SLAB.Rows)
            {
                if (sl.LT > H.value)
                {
                    H.value = sl.LT;
                }
                // Coordinates is a flat x, y, x, y sequence, hence the step of 2. Ax and Cx track
                // the minimum and maximum x, and Ay and Cy the minimum and maximum y, over all
                // slab outlines.
                double[] pcoord = sl.PLINERow.Coordinates;
                int cnt = pcoord.Length;
                for (int m = 0; m < cnt; m = m + 2)
                {
                    if (pcoord[m] <= Ax) Ax = pcoord[m];
                    if (pcoord[m] >= Cx) Cx = pcoord[m];
                    if (pcoord[m + 1] <= Ay) Ay = pcoord[m + 1];
                    if (pcoord[m + 1] >= Cy) Cy = pcoord[m + 1];
                }
                // Only levels strictly above datum become calculation heights, and they are stored
                // relative to datum, so a slab exactly at datum is left out. The sort that follows
                // makes both the report and the returned array ascend.
                if (sl.LT > drOp.Datam)
                {
                    slevel.Add(sl.LT - drOp.Datam);
                }
            }
            slevel.Sort();
            // widLeft is the x extent and widRight the y extent. B takes the smaller and L the
            // larger, so L ≥ B whatever the plan orientation. Example: x from 0 to 30 and y from 0
            // to 20 give L = 30 and B = 20.
            double widLeft = Math.Abs(Ax - Cx);
            double widRight = Math.Abs(Ay - Cy);
            if (widLeft >= widRight)
            {
                B.value = widRight;
            }
            else
            {
                B.value = widLeft;
            }

            if (widLeft <= widRight)
            {
                L.value = widRight;
            }
            else
            {
                L.value = widLeft;
            }

            // H becomes the highest slab level measured from datum, the same reference used for
            // the levels in fc.
            H.value = H.value - drOp.Datam;
            fc = slevel.ToArray();

            HTMLUtil.WriteHTMLHeaderBoldRow("Building Input Data", "blue");
            HTMLUtil.WriteHTMLRow("Building Length", "Input", "L", L.value.ToString(), "m", "");
            HTMLUtil.WriteHTMLRow("Building Breadth", "Input", "B", B.value.ToString(), "m", "");
            HTMLUtil.WriteHTMLRow("Building Height", "Input", "H", H.value.ToString(), "m", "");
            arShortSide = B.value * H.value;
            arLongSide = L.value * H.value;
            arRoof = L.value * B.value;
            HTMLUtil.WriteHTMLRow("Short Side Area", "=" + B.value.ToString() + "*" + H.value.ToString(), "", arShortSide.ToString(), "m^2", "");
            HTMLUtil.WriteHTMLRow("Long Side Area", "=" + L.value + "*" + H.value.ToString(), "", arLongSide.ToString(), "m^2", "");
            HTMLUtil.WriteHTMLRow("Roof Area", "=" + L.value + "*" + B.value.ToString(), "", arRoof.ToString(), "m^2", "");
            // openArea holds the gross wall area 2·(L + B)·H; for example, 2·(30 + 20)·12 = 1200
            // m². It is passed as the wall-area argument to InternalPressureCoefficient, while
            // OpeningAreas from the options row is the opening area.
            openArea = 2 * (L.value + B.value) * H.value;
            HTMLUtil.WriteHTMLRow("All Openings Gross Area", "", "", OpeningAreas.ToString(), "m^2", "");
            HTMLUtil.WriteHTMLRow("All Walls Area", "=2 * (" + L.value + "+" + B.value + ") * " + H.value, "", openArea.ToString(), "m^2", "");

            if (IsFrameStructure)
            {
                // Both spacings start at double.MinValue and keep the longest active beam in each
                // direction group. So the value reported as average spacing is the maximum beam
                // length in that group. A group with no active beam keeps double.MinValue.
                AveColumnSpacingLongSide = double.MinValue;
                AveColumnSpacingShortSide = double.MinValue;
                foreach (BuildingDBase.BEAMRow br in ProESTMDI.ME.dsbuildingDBase.BEAM.Rows)
                {
                    if (br.ACT)
                    {
                        // Beams whose angle lies in [0,45), [135,225) or [315,405) degrees count
                        // toward the long-side spacing; all other beams count toward the short
                        // side. Example: 170° gives ang − 180 = −10, which is inside [−45,0), so
                        // it is long side. 90° matches no range and goes to the short side.
                        double ang = br.AngleinDeg;
                        if (!(
                            (ang >= 0 && ang < 45) ||
                            (ang >= 315 && ang < 405) ||
                            (ang - 180 >= 0 && ang - 180 < 45) ||
                            (ang - 180 >= -45 && ang - 180 < 0)))
                        {
                            if (br.L > AveColumnSpacingShortSide)
                            {
                                AveColumnSpacingShortSide = br.L;
                            }
                        }
                        else
                        {
                            if (br.L > AveColumnSpacingLongSide)
                            {
                                AveColumnSpacingLongSide = br.L;
                            }
                        }
                    }
                }

                // Each tributary area is spacing × H, and the roof uses the long-side spacing as
                // well. When the structure is not framed these stay 0, which AreaAveragingFactor
                // turns into Ka = 1.
                tribuLongSide = AveColumnSpacingLongSide * H.value;
                tribuShortSide = AveColumnSpacingShortSide * H.value;
                tribuRoof = AveColumnSpacingLongSide * H.value;
                HTMLUtil.WriteHTMLRow("Ave Column Spacing Long side", "Input", "", AveColumnSpacingLongSide.ToString(), "m", "");
                HTMLUtil.WriteHTMLRow("Ave Column Spacing Short side", "Input", "", AveColumnSpacingShortSide.ToString(), "m", "");
                HTMLUtil.WriteHTMLRow("Tributory area Long Side", "=" + AveColumnSpacingLongSide + "*" + H.value, "", tribuLongSide.ToString(), "m^2", "");
                HTMLUtil.WriteHTMLRow("Tributory area Short Side", "=" + AveColumnSpacingShortSide + "*" + H.value, "", tribuShortSide.ToString(), "m^2", "");
                HTMLUtil.WriteHTMLRow("Tributory area Roof", "=" + AveColumnSpacingLongSide + "*" + H.value, "", tribuRoof.ToString(), "m^2", "");
            }

            DBOptions.ZonesRow wPri = ProESTMDI.ME.dsReBarOptions.Zones.FindByID(drk1.WindZoneId);
            HTMLUtil.WriteHTMLRow("Wind Zone", "Input", "", wPri.Zone, "", "");
            HTMLUtil.WriteHTMLRow("Topographical Effect", "Input", "", isTopo.ToString(),"","");
            HTMLUtil.WriteHTMLHeaderBoldRow("Primary Exposure", "blue");
            HTMLUtil.WriteHTMLRow("Terrain Category Long Side 1", "Input", "", xTerrainCat[0].ToString(), "", "5.3.2.2 Table 2 of IS 875(3)");
            HTMLUtil.WriteHTMLRow("Terrain Category Long Side 2", "Input", "", xTerrainCat[1].ToString(), "", "''");
            HTMLUtil.WriteHTMLRow("Terrain Category Short Side 1", "Input", "", xTerrainCat[2].ToString(), "", "''");
            HTMLUtil.WriteHTMLRow("Terrain Category Short Side 2", "Input", "", xTerrainCat[3].ToString(), "", "''");

            HTMLUtil.WriteHTMLRow("Is Building Circular?", "Input", "", isCircular.ToString(), "", "6.1.1 IS 875(3) ");
            HTMLUtil.WriteHTMLRow("Is Cyclone Affected?", "Input", "", isCyclone.ToString(), "", "5.3.4 IS 875(3)");

            HTMLUtil.WriteHTMLRow("Structure Nature", "Input", "", StructureNature.ToString(), "", "5.3.4 IS 875(3)");

            HTMLUtil.WriteHTMLRow("Multi Terrain Applicable", "Input", "", ismultiTerrain.ToString(), "", "5.3.2.4 Table 3 & Appendix B IS 875(3)");
            // fetchd and spleveld hold one entry per side, in the same order as the first four
            // terrain IDs.
            Length[] fetchd = new Length[4];
            Length[] spleveld = new Length[4];
            int j = 0;

            // With multi-terrain on, each of the four sides gets a developed height below which
            // the secondary category applies. Setting j = 1 then makes the pressure loops cover
            // side 2 as well as side 1.
            if (ismultiTerrain)
            {
                HTMLUtil.WriteHTMLHeaderBoldRow("Secondary Exposure", "blue");
                HTMLUtil.WriteHTMLRow("Terrain Category Long Side 1", "Input", "", xTerrainCat[4].ToString(), "", "5.3.2.4 Table 3 of IS 875(3)");
                HTMLUtil.WriteHTMLRow("Terrain Category Long Side 2", "Input", "", xTerrainCat[5].ToString(), "", "");
                HTMLUtil.WriteHTMLRow("Terrain Category Short Side 1", "Input", "", xTerrainCat[6].ToString(), "", "");
                HTMLUtil.WriteHTMLRow("Terrain Category Short Side 2", "Input", "", xTerrainCat[7].ToString(), "", "");
                for (i = 0; i <= 3; i++)
                {
                    // When a side's secondary category name matches its primary, that side gets
                    // 1000 instead of a computed height. Both IDs then name the same category, so
                    // the primary/secondary choice in the loops gives the same result either way.
                    if ((xTerrainCat[(i + 4)] != xTerrainCat[i]))
                    {
                        // The fetch is fixed at 200 m and converted to km because the
                        // developed-height tables take their x values in km. Both the metre and
                        // the km value are written to the report.
                        fetchd[i].Unit = LengthUnits.m;
                        fetchd[i].value = 200.0;
                        HTMLUtil.WriteHTMLRow("Fetch", "Input", "", fetchd[i].value.ToString(), fetchd[i].Unit.ToString(), "1 for m");

                        fetchd[i] = GARDENIA.UnitSystems.ConvertLength(fetchd[i].value, fetchd[i].Unit, LengthUnits.km);
                        HTMLUtil.WriteHTMLRow("Fetch", "Input", "", fetchd[i].value.ToString(), fetchd[i].Unit.ToString(), "7 for Km");

                        // The primary category ID is passed straight through as the table number
                        // (1–4). An ID outside that range leaves the returned height as newly
                        // constructed.
                        spleveld[i] = (getDevlopedHeightFromFetch(fetchd[i], int.Parse(xMultiEnabled[i].ToString())));

                        HTMLUtil.WriteHTMLRow("Development Height", "For Primary Exposure", "", spleveld[i].value.ToString(), "m", "Table 3 of IS 875(3)");
                    }
                    else
                    {
                        spleveld[i].value = 1000;
                    }
                }

                j = 1;
            }

            HTMLUtil.WriteHTMLHeaderBoldRow("Pressure Coefficients", "blue");
            double[] cPf = new double[2];
            // cPf[0] is +Cpi and cPf[1] is −Cpi, so the internal coefficient is applied with
            // either sign depending on the wall.
            cPf[0] = InternalPressureCoefficient(openArea, OpeningAreas, ref permeabilte);
            cPf[1] = -cPf[0];
            // CompType 0 requests wall coefficients, with B as the width, so l/w = L/B is at least
            // 1 by the way L and B were chosen.
            double[,] coeff = ExternalPressureCoefficient(0, L, B, H);
            double[] compLowhigh = { 0, 0, 0, 0 };
            // For each wall column, the coefficient of larger magnitude between the two wind
            // directions is kept. Then +Cpi is added for walls A and C and −Cpi for walls B and D.
            // Example: with h/w ≤ 0.5, L/B ≤ 1.5 and low permeability, wall A gives 0.7 + 0.2 =
            // 0.9 and wall B gives −0.5 − 0.2 = −0.7.
            compLowhigh[0] = (Math.Abs(coeff[0, 0]) < Math.Abs(coeff[1, 0])) ? coeff[1, 0] : coeff[0, 0];
            compLowhigh[0] = compLowhigh[0] + cPf[0];
            compLowhigh[1] = (Math.Abs(coeff[0, 1]) < Math.Abs(coeff[1, 1])) ? coeff[1, 1] : coeff[0, 1];
            compLowhigh[1] = compLowhigh[1] + cPf[1];
            compLowhigh[2] = (Math.Abs(coeff[0, 2]) < Math.Abs(coeff[1, 2])) ? coeff[1, 2] : coeff[0, 2];
            compLowhigh[2] = compLowhigh[2] + cPf[0];
            compLowhigh[3] = (Math.Abs(coeff[0, 3]) < Math.Abs(coeff[1, 3])) ? coeff[1, 3] : coeff[0, 3];
            compLowhigh[3] = compLowhigh[3] + cPf[1];
            double Rb = 0, S1 = 0, Sp = 0, C1 = 0;
            // KaValue needs three slots because GetFactors writes one Ka per entry of tempAve:
            // long side, short side, then roof.
            double[] KaValue = new double[3];
            double[] tempAve = new double[3];
            tempAve[0] = tribuLongSide;
            tempAve[1] = tribuShortSide;
            tempAve[2] = tribuRoof;
            HTMLUtil.WriteHTMLHeaderBoldRow("Wind Pressure Affecting Coefficients", "blue");

            // Rb, S1, Sp and C1 receive k1, k3, k4 and kd in that order. KaValue[0], the
            // long-side factor, goes to the long sides' floor pressure and KaValue[1] to the short
            // sides'.
            GetFactors(StrcutureClass, StructureNature, windBasicMeansSpeed, isCircular, isCyclone, tempAve, ref Rb, ref S1, ref Sp, ref C1, ref KaValue, isTopo);

            HTMLUtil.WriteHTMLHeaderBoldRow("Design wind Pressure Diff Ht", "blue");

            // pd and fWc have one slot per level. With no level above datum both side loops are
            // skipped and the returned pd is empty. Both loops overwrite pd, so after the
            // short-side loop it holds the short-side values.
            Stress[] pd = new Stress[fc.Length];
            fWc = new Stress[2, fc.Length];
            int sideNo = 0;
            // sideNo runs from 0 to j: only side 1 of each face when multi-terrain is off, sides 1
            // and 2 when it is on. Long sides read spleveld[sideNo] and the IDs at sideNo
            // (primary) or sideNo + 4 (secondary).
            while (sideNo <= j)
            {
                HTMLUtil.WriteHTMLHeaderBoldRow("Long Side " + (sideNo + 1) + " of the Structure", "blue");
                for (int ctb = 0; ctb < fc.Length; ctb++)
                {
                    int subV;
                    // A level below the side's developed height takes the secondary category. A
                    // level at or above it keeps the primary category.
                    if ((ismultiTerrain & (fc[ctb] < spleveld[sideNo].value)))
                        subV = xMultiEnabled[sideNo + 4];
                    else
                        subV = xMultiEnabled[sideNo];

                    Length HVal = new Length();
                    HVal.value = fc[ctb];
                    HTMLUtil.WriteHTMLRow("Elevation/Height", "Input", "H" + ctb, HVal.value.ToString(), "m", "");
                    Velocity Vel = new Velocity();
                    Vel.value = windBasicMeansSpeed;
                    // The long-side pressure uses KaValue[0], the long-side tributary factor,
                    // together with net coefficients compLowhigh[0] and [1].
                    pd[ctb] = DesignWindPressure(L, B, HVal, Vel, subV, Rb, S1, Sp, C1, KaValue[0]);

                    // Two cladding pressures are computed per level, one for each net coefficient,
                    // and the report shows whichever has the larger magnitude. fWc is overwritten
                    // on the next side and is not part of the returned list.
                    fWc[0, ctb].value = compLowhigh[0] * pd[ctb].value;
                    fWc[1, ctb].value = compLowhigh[1] * pd[ctb].value;

                    HTMLUtil.WriteHTMLRow("Pressure on Cladding", "=" + compLowhigh[1] + "*" + pd[ctb].value, "Fwc", (Math.Abs(fWc[0, ctb].value) > Math.Abs(fWc[1, ctb].value) ? fWc[0, ctb].value : fWc[1, ctb].value).ToString(), "kN/m^2", "Cpnet*Pd");
                }
                sideNo = sideNo + 1;
            }

            sideNo = 0;
            while (sideNo <= j)
            {
                HTMLUtil.HTMLHeader1Row("Short Side " + (sideNo + 1) + " of the structure ");
                for (int ctb = 0; ctb < fc.Length; ctb++)
                {
                    int subV;
                    // Short sides read spleveld[sideNo + 2] and the IDs at sideNo + 2 (primary) or
                    // sideNo + 6 (secondary), the second half of the fixed order built at the
                    // start.
                    if ((ismultiTerrain & (fc[ctb] < spleveld[sideNo + 2].value)))
                        subV = xMultiEnabled[sideNo + 6];
                    else
                        subV = xMultiEnabled[sideNo + 2];

                    Length HVal = new Length();
                    HVal.value = fc[ctb];
                    HTMLUtil.WriteHTMLRow("Elevation/Height", "Input", "H" + ctb, HVal.value.ToString(), "m", "");
                    Velocity Vel = new Velocity();
                    Vel.value = windBasicMeansSpeed;
                    // Short-side pressure uses KaValue[1] with compLowhigh[2] and [3], mirroring
                    // the long side's use of KaValue[0] with [0] and [1].
                    pd[ctb] = DesignWindPressure(L, B, HVal, Vel, subV, Rb, S1, Sp, C1, KaValue[1]);

                    fWc[0, ctb].value = compLowhigh[2] * pd[ctb].value;
                    fWc[1, ctb].value = compLowhigh[3] * pd[ctb].value;

                    HTMLUtil.WriteHTMLRow("Pressure on Cladding", "=" + compLowhigh[3] + "*" + pd[ctb].value, "Fwc", (Math.Abs(fWc[0, ctb].value) > Math.Abs(fWc[1, ctb].value) ? fWc[0, ctb].value : fWc[1, ctb].value).ToString(), "kN/m^2", "Cpnet*Pd");
                }
                sideNo = sideNo + 1;
            }
            // The report is closed only after the last helper call, because every helper writes
            // its rows into this report.
            HTMLUtil.HTMLEndTitleWithTableAndBody();
            HTMLUtil.HTMLFileClose();
            // The list holds fc (double[]) at index 0 and pd (Stress[]) at index 1, so consumers
            // must read it by position and type.
            xReturn.Add(fc);
            xReturn.Add(pd);
            return xReturn;

        }

        /// <summary>
        /// Fills the ref outputs in a fixed report order: k1, k3, k4, kd, then one Ka per tributary
        /// area. TributoryAreas and ka need at least three entries, because indices 0–2 are read
        /// and written.
        /// </summary>
        public void GetFactors(int ClassOfStructure, int StructureNature, double BasicWindSpeed,
            bool isCircular, bool isCycloneAffected, double[] TributoryAreas, 
            ref double k1, ref double k3, ref double k4, ref double kd, ref double[] ka, bool isTopoEffect)
        {
            Velocity Vb = new Velocity(); Vb.value = BasicWindSpeed;
            k1 = RiskCoefficient(ClassOfStructure, Vb);
            // When topography is off, k3 is set to 1, but TopographyFactor still runs. The report
            // then gets the row TopographyFactor writes, followed by a second row carrying that
            // computed value; only the returned k3 differs.
            if (isTopoEffect)
                k3 = TopographyFactor();
            else
            {
                k3 = 1;
                HTMLUtil.WriteHTMLRow("Topography Factor", "Calculated", "k3", TopographyFactor().ToString(), "", "5.3.3.1 IS 875(3)");
            }
            k4 = CyclonicImpFactor(StructureNature);
            kd = WindDirectionalityFactor(isCircular, isCycloneAffected);
            for (int j = 0; j <= 2; j++)
            {
                 ka[j] = AreaAveragingFactor(TributoryAreas[j]);
            }
        }

        /// <summary>
        /// Looks up a developed height for a fetch in km from one of four tables of fetch/height
        /// pairs, chosen by terrainCat. A fetch at or below the first x (0.2) returns the first
        /// height; a fetch beyond the last x (50) returns the last height; anything in between is
        /// interpolated. Example: category 2 and fetch 0.35 lie between (0.2, 20) and (0.5, 30),
        /// giving 20 + 0.15 / 0.03 = 25.
        /// </summary>
        public Length getDevlopedHeightFromFetch(Length fetch, int terrainCat)
        {
            Length Dev = new Length();
            double[] cat1 = new double[16] { 0.2, 12, 0.5, 20, 1, 25, 2, 35, 5, 60, 10, 80, 20, 120, 50, 180 };
            double[] cat2 = new double[16] { 0.2, 20, 0.5, 30, 1, 45, 2, 65, 5, 100, 10, 140, 20, 200, 50, 300 };
            double[] cat3 = new double[16] { 0.2, 35, 0.5, 55, 1, 80, 2, 110, 5, 170, 10, 250, 20, 350, 50, 400 };
            double[] cat4 = new double[16] { 0.2, 60, 0.5, 95, 1, 130, 2, 190, 5, 300, 10, 450, 20, 500, 50, 500 };

            // A terrainCat outside 1–4 matches no case, and Dev is returned as constructed.
            switch (terrainCat)
            {

                case 1:
                    if (fetch.value > cat1[0])
                    {
                        Dev.value = InterpolatedValue(cat1, fetch.value);
                    }
                    else
                    {
                        Dev.value = cat1[1];
                    }
                    break;

                case 2:
                    if (fetch.value > cat2[0])
                    {
                        Dev.value = InterpolatedValue(cat2, fetch.value);
                    }
                    else
                    {
                        Dev.value = cat2[1];
                    }
                    break;

                case 3:
                    if (fetch.value > cat3[0])
                    {
                        Dev.value = InterpolatedValue(cat3, fetch.value);
                    }
                    else
                    {
                        Dev.value = cat3[1];
                    }
                    break;

                case 4:
                    if (fetch.value > cat4[0])
                    {
                        Dev.value = InterpolatedValue(cat4, fetch.value);
                    }
                    else
                    {
                        Dev.value = cat4[1];
                    }
                    break;
            }
            return Dev;
        }

        /// <summary>
        /// Gets Vz from DesignWindSpeed, forms Pz = 0.6·Vz² in N/m², converts it to kN/m² and
        /// rounds to 2 places. Pd = Pz·kd·ka is then rounded again. Example: Vz = 40 m/s gives 960
        /// N/m², which becomes 0.96 kN/m²; with kd = 0.9 and ka = 1, Pd = 0.864, rounded to 0.86.
        /// </summary>
        public Stress DesignWindPressure(Length L, Length B, Length H, Velocity Vb,int terrainCategory, double k1,
            double k3, double k4, double kd, double ka)
        {
            Velocity Vz = new Velocity();
            Stress Pz=new Stress(), Pd = new Stress();
            Vz = DesignWindSpeed(Vb, L, H, terrainCategory, k1, k3, k4);
            Pz.value = 0.6 * Math.Pow(Vz.value, 2);
            // The conversion happens before rounding, so the 2-place rounding applies to the kN/m²
            // value rather than the N/m² value.
            Pz = GARDENIA.UnitSystems.ConvertStress(Pz.value, ForceUnits.N, LengthUnits.m, ForceUnits.kN, LengthUnits.m);
            Pz.value = Math.Round(Pz.value, 2);
            HTMLUtil.WriteHTMLRow("Wind Pressure", "=0.6 *"+Vz.value+"^ 2", "Pz", Pz.value.ToString(), "kN/m^2", "0.6 * Vz^2 >> 5.4 IS 875(3)");

            Pd.value = Math.Round(((Pz.value) * kd * ka), 2);
            HTMLUtil.WriteHTMLRow("Design Wind Pressure", "=" + ka + "*" + kd + "*" + Pz.value, "Pd", Pd.value.ToString(), "kN/m^2", "Pz * Ka*Kd ");
            return Pd;
        }

        /// <summary>
        /// Vz = Vb·k1·k2·k3·k4 rounded to 2 places, with k2 from TerrainFactor at height h.
        /// Example: Vb = 44, k1 = 1, k2 = 1.02 and k3 = k4 = 1 give 44.88 m/s. The rounded speed is
        /// what DesignWindPressure squares.
        /// </summary>
        public Velocity DesignWindSpeed(Velocity Vb, Length L, Length h, int TerrainCategory, 
            double k1, double k3, double k4)
        {
            Velocity Vz = new Velocity();
            double k2 = 0;
            k2 = TerrainFactor(L, h, TerrainCategory);
            Vz.value = Math.Round(((Vb.value * k1 * k2 * k3 * k4)), 2);
            Vz.LengthUnit = LengthUnits.m;
            Vz.TimeUnit = TimeUnits.eSecond;

            HTMLUtil.WriteHTMLRow("Design Wind Speed", "=" + Vb.value + "*" + k1 + "*" + k2 + "*" + k3 + "*" + k4, 
                "Vz", Vz.value.ToString(), Vz.LengthUnit + "/" + Vz.TimeUnit, "Vb.value * k1 * k2 * k3 * k4 >> 5.3 IS 875(3)");
            return Vz;
        }

        /// <summary>
        /// Class 1 returns 1.0 at any speed. Classes 2–4 return a value only when Vb exactly equals
        /// one of 33, 39, 44, 47, 50 or 55 (double equality). Any other speed, or any class outside
        /// 1–4, leaves k1 at 0, which makes Vz and every pressure downstream 0. MLife only feeds
        /// the report row.
        /// </summary>
        public double RiskCoefficient(int ClassOfStrcuture, Velocity Vb)
        {
            double k1 = 0;
            double MLife = 0;

            switch (ClassOfStrcuture)
            {

                case 1:
                    MLife = 50;
                    k1 = 1.0;
                    break;

                case 2:
                    MLife = 5;
                    if (Vb.value == 33)
                    {
                        k1 = 0.82;
                    }
                    else if (Vb.value == 39)
                    {
                        k1 = 0.76;
                    }
                    else if (Vb.value == 44)
                    {
                        k1 = 0.73;
                    }
                    else if (Vb.value == 47)
                    {
                        k1 = 0.71;
                    }
                    else if (Vb.value == 50)
                    {
                        k1 = 0.7;
                    }
                    else if (Vb.value == 55)
                    {
                        k1 = 0.67;
                    }
                    break;

                case 3:
                    MLife = 25;
                    if (Vb.value == 33)
                    {
                        k1 = 0.94;
                    }
                    else if (Vb.value == 39)
                    {
                        k1 = 0.92;
                    }
                    else if (Vb.value == 44)
                    {
                        k1 = 0.91;
                    }
                    else if (Vb.value == 47)
                    {
                        k1 = 0.9;
                    }
                    else if (Vb.value == 50)
                    {
                        k1 = 0.9;
                    }
                    else if (Vb.value == 55)
                    {
                        k1 = 0.89;
                    }
                    break;

                case 4:
                    MLife = 100;
                    if (Vb.value == 33)
                    {
                        k1 = 1.05;
                    }
                    else if (Vb.value == 39)
                    {
                        k1 = 1.06;
                    }
                    else if (Vb.value == 44)
                    {
                        k1 = 1.07;
                    }
                    else if (Vb.value == 47)
                    {
                        k1 = 1.07;
                    }
                    else if (Vb.value == 50)
                    {
                        k1 = 1.08;
                    }
                    else if (Vb.value == 55)
                    {
                        k1 = 1.08;
                    }
                    break;
            }
            HTMLUtil.WriteHTMLRow("Class Of Strcuture", "Code Data Table", "", ClassOfStrcuture.ToString(), "Years", "[1 for 'General'];[2 for 'Temp']; [3 for unImp] And [4 for Imp] Strcutures  ");
            HTMLUtil.WriteHTMLRow("Mean Probable Life", "Code Data Table", "", MLife.ToString(), "Years", "5.3.1 table 1 IS 875(3)");
            HTMLUtil.WriteHTMLRow("Risk Coefficient", "Code Data Table", "k1", k1.ToString(), Vb.LengthUnit + "/" + Vb.TimeUnit, "5.3.1 table 1 IS 875(3)");
            return k1;

        }

        /// <summary>
        /// Builds a flat table of 14 height/k2 pairs for the category, interpolates it at
        /// Height.value and rounds the result to 2 places. Heights up to 10 get the first value and
        /// heights above 500 the last. Example: category 2 at 12 m lies between (10, 1.00) and (15,
        /// 1.05), giving 1.00 + 2/100 = 1.02. A category outside 1–4 leaves all 28 entries at 0, so
        /// k2 is 0.
        /// </summary>
        public double TerrainFactor(Length Length, Length Height, int TerrainCategory)
        {
            double k2 = 0;
            double[] XYCat = new double[28];

            switch (TerrainCategory)
            {
                case 1:

                    XYCat[0] = 10; XYCat[1] = 1.05;
                    XYCat[2] = 15; XYCat[3] = 1.09;
                    XYCat[4] = 20; XYCat[5] = 1.12;
                    XYCat[6] = 30; XYCat[7] = 1.15;
                    XYCat[8] = 50; XYCat[9] = 1.20;
                    XYCat[10] = 100; XYCat[11] = 1.26;
                    XYCat[12] = 150; XYCat[13] = 1.30;
                    XYCat[14] = 200; XYCat[15] = 1.32;
                    XYCat[16] = 250; XYCat[17] = 1.34;
                    XYCat[18] = 300; XYCat[19] = 1.35;
                    XYCat[20] = 350; XYCat[21] = 1.37;
                    XYCat[22] = 400; XYCat[23] = 1.38;
                    XYCat[24] = 450; XYCat[25] = 1.39;
                    XYCat[26] = 500; XYCat[27] = 1.40;

                    break;

                case 2:

                    XYCat[0] = 10; XYCat[1] = 1.00;
                    XYCat[2] = 15; XYCat[3] = 1.05;
                    XYCat[4] = 20; XYCat[5] = 1.07;
                    XYCat[6] = 30; XYCat[7] = 1.12;
                    XYCat[8] = 50; XYCat[9] = 1.17;
                    XYCat[10] = 100; XYCat[11] = 1.24;
                    XYCat[12] = 150; XYCat[13] = 1.28;
                    XYCat[14] = 200; XYCat[15] = 1.30;
                    XYCat[16] = 250; XYCat[17] = 1.32;
                    XYCat[18] = 300; XYCat[19] = 1.34;
                    XYCat[20] = 350; XYCat[21] = 1.36;
                    XYCat[22] = 400; XYCat[23] = 1.37;
                    XYCat[24] = 450; XYCat[25] = 1.38;
                    XYCat[26] = 500; XYCat[27] = 1.39;
                    break;

                case 3:

                    XYCat[0] = 10; XYCat[1] = 0.91;
                    XYCat[2] = 15; XYCat[3] = 0.97;
                    XYCat[4] = 20; XYCat[5] = 1.01;
                    XYCat[6] = 30; XYCat[7] = 1.06;
                    XYCat[8] = 50; XYCat[9] = 1.12;
                    XYCat[10] = 100; XYCat[11] = 1.20;
                    XYCat[12] = 150; XYCat[13] = 1.24;
                    XYCat[14] = 200; XYCat[15] = 1.27;
                    XYCat[16] = 250; XYCat[17] = 1.29;
                    XYCat[18] = 300; XYCat[19] = 1.31;
                    XYCat[20] = 350; XYCat[21] = 1.32;
                    XYCat[22] = 400; XYCat[23] = 1.34;
                    XYCat[24] = 450; XYCat[25] = 1.35;
                    XYCat[26] = 500; XYCat[27] = 1.36;
                    break;

                case 4:
                    // The first three pairs share 0.80, so the interpolation slope is infinite
                    // there and any height up to 20 yields 0.80.
                    XYCat[0] = 10; XYCat[1] = 0.80;
                    XYCat[2] = 15; XYCat[3] = 0.80;
                    XYCat[4] = 20; XYCat[5] = 0.80;
                    XYCat[6] = 30; XYCat[7] = 0.97;
                    XYCat[8] = 50; XYCat[9] = 1.10;
                    XYCat[10] = 100; XYCat[11] = 1.20;
                    XYCat[12] = 150; XYCat[13] = 1.24;
                    XYCat[14] = 200; XYCat[15] = 1.27;
                    XYCat[16] = 250; XYCat[17] = 1.28;
                    XYCat[18] = 300; XYCat[19] = 1.30;
                    XYCat[20] = 350; XYCat[21] = 1.31;
                    XYCat[22] = 400; XYCat[23] = 1.32;
                    XYCat[24] = 450; XYCat[25] = 1.33;
                    XYCat[26] = 500; XYCat[27] = 1.34;
                    break;
            }

            k2 = Math.Round(InterpolatedValue(XYCat, Height.value), 2);
            HTMLUtil.WriteHTMLRow("Terrain Factor", "Code Data Table", "k2", k2.ToString(), "", "5.3.2.2 Table 2 of IS 875(part 3)");
            return k2;
        }

        /// <summary>
        /// Builds k3 from slope angles: an angle up to 3° gives C = 1; over 3° up to 17° gives
        /// 1.2·Hh/Lb with Lb = Hh/tan(angle); a steeper angle gives 0.36. Each side's candidate is
        /// 1 + C·s. When Z is 0 both the upwind and downwind sides are evaluated; otherwise only
        /// the upwind side is.
        /// </summary>
        public double TopographyFactor()
        {
            double k3 = 0;
            Length Lh;
            Lh = new Length();
            Length Z;
            Z = new Length();
            Length Hh;
            Hh = new Length();
            Length Lb;
            Lb = new Length();
            Length Lbd;
            Lbd = new Length();
            Length Lf;
            Lf = new Length();
            Length Lfd;
            Lfd = new Length();
            double C_up = drk3.C_up;
            double C_down = drk3.C_down;
            double s_up = drk3.s_up;
            double s_down = drk3.s_down;
            double Phi = 0, PhiDown = 0, fX = 0, fZ = 0;

            DBOptions.FeatureTypeRow ftype = ProESTMDI.ME.dsReBarOptions.FeatureType.FindByID(drk3.FeatureType);
            bool isHill;
            if (ftype.Type.ToLower().Contains("hill"))
                isHill = true;
            else
                isHill = false;
            if (Z.value == 0)
            {
                // Phi is in degrees and is converted to radians for Math.Tan.
                Lb.value = Hh.value / Math.Tan(Phi * Math.PI / 180);
                if (Phi <= 3.0)
                    C_up = 1;
                else if (Phi > 3.0 & Phi <= 17.0)
                    C_up = 1.2 * Hh.value / Lb.value;
                else
                    C_up = 0.36;

                Lf.value = Hh.value / 0.3;
                fX = Lh.value / Lf.value; fZ = Z.value / Lf.value;

                s_up = 0;
                k3 = 1 + (C_up * s_up);

                // The downwind angle PhiDown goes through the same three bands to set C_down.
                Lbd.value = Hh.value / Math.Tan(PhiDown * Math.PI / 180);
                if (PhiDown <= 3.0)
                    C_down = 1;
                else if (PhiDown > 3.0 & PhiDown <= 17.0)
                    C_down = 1.2 * Hh.value / Lbd.value;
                else
                    C_down = 0.36;

                Lfd.value = Hh.value / 0.3;

                fX = Lh.value / Lfd.value; fZ = Z.value / Lfd.value;

                if (isHill)
                    s_down = 0;
                else
                    s_down = 0;

                // The larger of the upwind and downwind 1 + C·s values is kept, so the more severe
                // side governs.
                k3 = ((1 + C_up * s_up > 1 + C_down * s_down) ? 1 + C_up * s_up : 1 + C_down * s_down);

            }
            else
            {
                Lb.value = Hh.value / Math.Tan(Phi * Math.PI / 180);
                if (Phi <= 3.0)
                    C_up = 1;
                else if (Phi > 3.0 & Phi <= 17.0)
                    C_up = 1.2 * Hh.value / Lb.value;
                else
                    C_up = 0.36;

                Lf.value = Hh.value / 0.3;
                fX = Lh.value / Lf.value; fZ = Z.value / Lf.value;

                if (isHill)
                    s_down = 0;
                else
                    s_down = 0;

                k3 = 1 + (C_up * s_up);
            }
            HTMLUtil.WriteHTMLRow("Topography Factor", "Calculated", "k3", k3.ToString(), "", "5.3.3.1 IS 875(3)");

            return k3;
        }

        /// <summary>
        /// Kd is 0.9 only when the building is neither circular nor cyclone affected; either flag
        /// alone gives 1.
        /// </summary>
        public double WindDirectionalityFactor(bool isCircular, bool isCycloneAffected)
        {
            double Kd = 0;

            if (!isCircular & !isCycloneAffected)
            {
                Kd = 0.9;
            }
            else
            {
                Kd = 1;
            }
            HTMLUtil.WriteHTMLRow("Wind Directionality Factor", "Codal Provisions", "Kd", Kd.ToString(), "", "5.4.1 IS 875(3)");
            return Kd;
        }

        /// <summary>
        /// Ka is 1 for any area up to 10 m², so a zero tributary area from a non-framed building
        /// gives 1. The bands meet at 25 m² (0.9) and at 100 m² (0.8), so Ka falls continuously as
        /// the area grows.
        /// </summary>
        public double AreaAveragingFactor(double TributoryArea)
        {
            double ka = 0.0;
            if (TributoryArea <= 10)
            {
                ka = 1;
            }
            else if ((TributoryArea > 10 & TributoryArea < 25))
            {
                // This interpolates linearly from 1 at 10 m² to 0.9 at 25 m². Example: 20 m² gives
                // 1 - 0.1 / 15 × 10 ≈ 0.933.
                ka = 1 - (0.1 / 15 * (TributoryArea - 10));
            }
            else if (TributoryArea >= 25 & TributoryArea < 100)
            {
                // Example: 50 m² gives 0.9 - 0.1 / 75 × 25 ≈ 0.867. Areas of 100 m² or more fall
                // through to a flat 0.8.
                ka = 0.9 - (0.1 / 75 * (TributoryArea - 25));
            }
            else
            {
                ka = 0.8;
            }
            HTMLUtil.WriteHTMLRow("Area Averaging Factor", "Codal Provisions", "Ka", ka.ToString(), "", "5.4.2 IS 875(3)");
            return ka;
        }

        /// <summary>
        /// StructureNature 1 gives 1.30, 2 gives 1.15, and any other value gives 1.0.
        /// </summary>
        public double CyclonicImpFactor(int StructureNature)
        {

            double k4 = 0;
            if (StructureNature == 1)
            {
                k4 = 1.30;
            }
            else if (StructureNature == 2)
            {
                k4 = 1.15;
            }
            else
            {
                k4 = 1.0;
            }
            HTMLUtil.WriteHTMLRow("Cyclonic Importance Factor", "Codal Requirement", "k4", k4.ToString(), "", "5.3.4 IS 875(3)");
            return k4;
        }

        /// <summary>
        /// Returns 1.15 for distances up to and including 200 km, otherwise 1.
        /// </summary>
        public double OffshoreWindSpeed(double offShoreDistinKM)
        {
            double F = 0;
            if (offShoreDistinKM <= 200) F = 1.15; else F = 1;

            return F;
        }

        /// <summary>
        /// Classifies by the ratio of opening area to wall area: below 0.05 is Low, from 0.05 up to
        /// 0.2 is Medium, anything else is High. Example: 90 m² of openings on 1200 m² of wall
        /// gives 0.075, which is Medium. A zero wall area makes the ratio infinite or NaN; both
        /// fail the first two tests, so the result is High.
        /// </summary>
        public string PermeabilityOfBuilding(double allWallsArea, double allOpeningArea)
        {
            string permeabilty = null;

            if (allOpeningArea / allWallsArea < 0.05)
            {
                permeabilty = "Low";
            }
            else if (allOpeningArea / allWallsArea >= 0.05 & allOpeningArea / allWallsArea < 0.2)
            {
                permeabilty = "Medium";
            }
            else
            {
                permeabilty = "High";
            }

            return permeabilty;
        }

        /// <summary>
        /// Maps permeability to Cpi: Low gives 0.2, Medium 0.5, and anything else 0.7. The class
        /// string is also passed back through the ref parameter for the caller.
        /// </summary>
        public double InternalPressureCoefficient(double allWallsArea, double allOpeningArea, ref string permeabilty)
        {
            double cPi = 0;
            permeabilty = PermeabilityOfBuilding(allWallsArea, allOpeningArea);

            if (permeabilty == "Low")
            {
                cPi = 0.2;
            }
            else if (permeabilty == "Medium")
            {
                cPi = 0.5;
            }
            else
            {
                cPi = 0.7;
            }
            HTMLUtil.WriteHTMLRow("Permeability of Building", "Calculated", "", permeabilty, "Relative", 
                "Cl: 6.2.2.1 & 2 of IS 875(3) (rev4)");
            HTMLUtil.WriteHTMLRow("Internal Pressure Coefficient", "Code provision", "Cpi", cPi.ToString(),"+/-","");

            return cPi;

        }
        /// <summary>
        /// Returns a 2×4 array whose rows are the two wind directions the report labels 0 and 90,
        /// and whose columns are walls A–D. rowH comes from h/w bands (≤0.5, ≤1.5, ≤6, above 6) and
        /// colHl from l/w bands (1–1.5, ≤4, above 4). Example: L = 30, B = 20, H = 12 gives h/w =
        /// 0.6, so rowH 1, and l/w = 1.5, so colHl 0.
        /// </summary>
        public double[,] ExternalPressureCoefficient(int CompType, Length l, Length w, Length h)
        {
            double[,] cPe = new double[2, 4];
            int rowH = 0;
            int colHl = 0;
            if (h.value / w.value <= 0.5)
            {
                rowH = 0;
            }
            else if (h.value / w.value > 0.5 & h.value / w.value <= 1.5)
            {
                rowH = 1;
            }
            else if (h.value / w.value > 1.5 & h.value / w.value <= 6.0)
            {
                rowH = 2;
            }
            else if (h.value / w.value > 6.0)
            {
                rowH = 3;
            }

            // Each band is closed at its upper bound, so a ratio of exactly 1.5 or 4.0 falls in
            // the lower column. An l/w below 1 matches no band and leaves colHl at 0.
            if (l.value / w.value >= 1 & l.value / w.value <= 1.5)
            {
                colHl = 0;
            }
            else if (l.value / w.value > 1.5 & l.value / w.value <= 4.0)
            {
                colHl = 1;
            }
            else if (l.value / w.value > 4)
            {
                colHl = 2;
            }

            // CompType 0 fills the wall values, CompType 1 and 2 fill the same flat-roof set, and
            // any other value returns the array with all zeros.
            switch (CompType)
            {
                //Walls: 

                case 0:
                    switch (rowH)
                    {
                        case 0:
                            switch (colHl)
                            {
                                case 0:
                                    cPe[0, 0] = 0.7;
                                    cPe[1, 0] = -0.5;

                                    cPe[0, 1] = -0.2;
                                    cPe[1, 1] = -0.5;

                                    cPe[0, 2] = -0.5;
                                    cPe[1, 2] = 0.7;

                                    cPe[0, 3] = -0.5;
                                    cPe[1, 3] = -0.2;
                                    break;
                                // In height rows 0–2, columns 1 and 2 share one set of values;
                                // only rowH 3 gives them separate entries.
                                case 1:
                                case 2:
                                    cPe[0, 0] = 0.7;
                                    cPe[1, 0] = -0.5;

                                    cPe[0, 1] = -0.25;
                                    cPe[1, 1] = -0.5;

                                    cPe[0, 2] = -0.6;
                                    cPe[1, 2] = 0.7;

                                    cPe[0, 3] = -0.6;
                                    cPe[1, 3] = -0.1;
                                    break;
                            }
                            break;
                        case 1:
                            switch (colHl)
                            {
                                case 0:
                                    cPe[0, 0] = 0.7;
                                    cPe[1, 0] = -0.6;
                                    cPe[0, 1] = -0.25;
                                    cPe[1, 1] = -0.6;
                                    cPe[0, 2] = -0.6;
                                    cPe[1, 2] = 0.7;
                                    cPe[0, 3] = -0.6;
                                    cPe[1, 3] = -0.25;
                                    break;
                                case 1:
                                case 2:
                                    cPe[0, 0] = 0.7;
                                    cPe[1, 0] = -0.5;

                                    cPe[0, 1] = -0.3;
                                    cPe[1, 1] = -0.5;

                                    cPe[0, 2] = -0.7;
                                    cPe[1, 2] = 0.7;

                                    cPe[0, 3] = -0.7;
                                    cPe[1, 3] = -0.1;
                                    break;
                            }
                            break;
                        case 2:
                            switch (colHl)
                            {
                                case 0:
                                    cPe[0, 0] = 0.8;
                                    cPe[1, 0] = -0.8;
                                    cPe[0, 1] = -0.25;
                                    cPe[1, 1] = -0.8;
                                    cPe[0, 2] = -0.8;
                                    cPe[1, 2] = 0.8;
                                    cPe[0, 3] = -0.8;
                                    cPe[1, 3] = -0.25;
                                    break;
                                case 1:
                                case 2:
                                    cPe[0, 0] = 0.7;
                                    cPe[1, 0] = -0.5;

                                    cPe[0, 1] = -0.4;
                                    cPe[1, 1] = -0.5;

                                    cPe[0, 2] = -0.7;
                                    cPe[1, 2] = 0.8;

                                    cPe[0, 3] = -0.7;
                                    cPe[1, 3] = -0.1;
                                    break;
                            }
                            break;
                        case 3:
                            switch (colHl)
                            {
                                case 0:
                                    cPe[0, 0] = 0.95;
                                    cPe[1, 0] = -0.7;
                                    cPe[0, 1] = -1.25;
                                    cPe[1, 1] = -0.7;
                                    cPe[0, 2] = -0.7;
                                    cPe[1, 2] = 0.95;
                                    cPe[0, 3] = -0.7;
                                    cPe[1, 3] = -1.25;
                                    break;
                                case 1:
                                    cPe[0, 0] = 0.95;
                                    cPe[1, 0] = -0.8;

                                    cPe[0, 1] = -0.85;
                                    cPe[1, 1] = -0.8;

                                    cPe[0, 2] = -0.9;
                                    cPe[1, 2] = 0.9;

                                    cPe[0, 3] = -0.9;
                                    cPe[1, 3] = -0.85;
                                    break;
                                case 2:
                                    cPe[0, 0] = 0.85;
                                    cPe[1, 0] = -0.75;

                                    cPe[0, 1] = -0.75;
                                    cPe[1, 1] = -0.75;

                                    cPe[0, 2] = -0.75;
                                    cPe[1, 2] = 0.85;

                                    cPe[0, 3] = -0.75;
                                    cPe[1, 3] = -0.75;
                                    break;
                            }
                            break;
                    }
                    break;

                //Flat Roof
                case 1:
                    cPe[0, 0] = -0.8;
                    cPe[1, 0] = -0.8;
                    cPe[0, 1] = -0.8;
                    cPe[1, 1] = -0.4;
                    cPe[0, 2] = -0.4;
                    cPe[1, 2] = -0.8;
                    cPe[0, 3] = -0.4;
                    cPe[1, 3] = -0.4;

                    break;

                case 2:
                    cPe[0, 0] = -0.8;
                    cPe[1, 0] = -0.8;
                    cPe[0, 1] = -0.8;
                    cPe[1, 1] = -0.4;
                    cPe[0, 2] = -0.4;
                    cPe[1, 2] = -0.8;
                    cPe[0, 3] = -0.4;
                    cPe[1, 3] = -0.4;

                    break;

            }

            HTMLUtil.WriteHTMLRow("Height Range", "Codal Provisions", "", rowH.ToString(), "", "[0 for <= 0.5] OR [1 For <= 1.5] [2 For <= 6.0] AND [3 for >6.0] m");
            HTMLUtil.WriteHTMLRow("Plan Ratio", "Codal Provisions", "", colHl.ToString(), "", "[0 for <= 1.5] OR [1 For <= 4.0] AND [2 For > 4.0] ");

            HTMLUtil.WriteHTMLRow("External Pressure Coefficient", "Wall A", "0", cPe[0, 0].ToString(), "Cpe", "Table 5 of IS 875(3)");
            HTMLUtil.WriteHTMLRow("", "Wall A", "90", cPe[1, 0].ToString(), "", "");
            HTMLUtil.WriteHTMLRow("", "Wall B", "0", cPe[0, 1].ToString(), "", "");
            HTMLUtil.WriteHTMLRow("", "Wall B", "90", cPe[1, 1].ToString(), "", "");
            HTMLUtil.WriteHTMLRow("", "Wall C", "0", cPe[0, 2].ToString(), "", "");
            HTMLUtil.WriteHTMLRow("", "Wall C", "90", cPe[1, 2].ToString(), "", "");
            HTMLUtil.WriteHTMLRow("", "Wall D", "0", cPe[0, 3].ToString(), "", "");
            HTMLUtil.WriteHTMLRow("", "Wall D", "90", cPe[1, 3].ToString(), "", "");
            return cPe;
        }

        /// <summary>
        /// Reads SingleDimArrayInXY as x0, y0, x1, y1, … with x ascending and returns y at
        /// baseXVal. Above the last x it returns the last y, and at or below the first x the first
        /// y. Otherwise it interpolates linearly between the bracketing pairs. A trailing odd
        /// element is ignored.
        /// </summary>
        public double InterpolatedValue(double[] SingleDimArrayInXY, double baseXVal)
        {
            double InterpolatedVal = 0;
            double[,] DoubleDimArray = null;// 2D array
            double Slope = 0;

            DoubleDimArray = new double[2, SingleDimArrayInXY.Length / 2];

            int i = 0; int j = 0;
            // DoubleDimArray.Length / 2 is the number of pairs; row 0 receives the x values and
            // row 1 the y values.
            for (i = 0; i <= DoubleDimArray.Length / 2 - 1; i++)
            {
                DoubleDimArray[0, i] = SingleDimArrayInXY[j];
                DoubleDimArray[1, i] = SingleDimArrayInXY[j + 1];
                j = j + 2;
            }

            // Information.UBound(…, 2) gives the last column index, which is the last pair.
            if (baseXVal > DoubleDimArray[0, Information.UBound(DoubleDimArray, 2)])
            {
                InterpolatedVal = DoubleDimArray[1, Information.UBound(DoubleDimArray, 2)];
                return InterpolatedVal;
            }
            else
            {
                for (i = 0; i <= Information.UBound(DoubleDimArray, 2); i++)
                {
                    if (baseXVal <= DoubleDimArray[0, i])
                    {
                        if (i != 0)
                        {
                            // Slope is stored as dx/dy and divided into (x − x0), which equals (x
                            // − x0)·dy/dx. When two neighbouring y values are equal, Slope is
                            // infinite and the result is the lower pair's y. Example: pairs (10,
                            // 1.05) and (15, 1.09) at x = 12 give Slope 125 and 1.05 + 2/125 =
                            // 1.066.
                            Slope = (DoubleDimArray[0, i] - DoubleDimArray[0, i - 1]) /
                                (DoubleDimArray[1, i] - DoubleDimArray[1, i - 1]);
                            InterpolatedVal = DoubleDimArray[1, i - 1] + (baseXVal - DoubleDimArray[0, i - 1]) / Slope;
                            return InterpolatedVal;
                        }
                        else
                        {
                            InterpolatedVal = DoubleDimArray[1, i];
                            return InterpolatedVal;
                        }
                    }
                }
            }
            // Reached only when no x compares at or above baseXVal, as with a NaN input, and then
            // returns 0.
            return InterpolatedVal;
        }
    }
}
