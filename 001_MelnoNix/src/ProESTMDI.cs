/*
 * Builds a complete set of built-in defaults from literals: a new DBOptions object is filled,
 * table by table, with specification rows, clause reference strings, multi-row lookup grids, rebar
 * sizes, rebar shapes with their lugs, unit selections, 2D scales and general options. The one
 * method adds every row inside a single try block, then passes the finished object to
 * PERSerialize, which writes it to PERDefaults.dat under strApplicationPath, and returns the
 * object. Order matters in two places: both slab defaults rows must exist before the second is
 * read back for the cranked bar shapes, and each rebar shape row must be added before the lug rows
 * that name it as parent. On any failure the error is traced through ErrorSystem and rethrown, so
 * nothing is returned.
 */
using System;
using System.Windows.Forms;
using System.Reflection;

namespace MelnoNix
{
    public partial class ProESTMDI : System.Windows.Forms.Form
    {
        /// <summary>
        /// Returns the populated DBOptions and, as a side effect, writes it to disk. All values
        /// come from literals in this body, plus the second SlabDefaults row built here and read
        /// back for the cranked bar lugs. The file is written only after every table has been
        /// filled. If any Add call throws first, PERSerialize never runs, and this call leaves the
        /// file as it was.
        /// </summary>
        protected internal DBOptions WriteReBarDefaultsFile()
        {
            // A fresh DBOptions on every call, so rows never pile onto a set built by an earlier
            // call; calling twice yields two independent objects and writes the file twice.
            DBOptions dbOptions = new DBOptions();
            // Each row variable receives the row its Add call returns, and in tables with several
            // rows it ends up holding the last one added. Only two are read back later in this
            // method: dbSlabDefaultsRow supplies values to the cranked bar lugs, and
            // dbRebarShapeRow is passed as the parent of each lug.
            DBOptions.GeneralRow dbGeneralRow;
            DBOptions.ColumnSpecRow dbColumnSpecRow;
            DBOptions.FootingSpecRow dbFootingSpecRow;
            DBOptions.BeamSpecRow dbBeamSpecRow;
            DBOptions.SlabSpecRow dbSlabSpecRow;
            DBOptions.StairCaseSpecRow dbStairCaseRow;
            DBOptions.GeometrySpecRow dbGeometrySpecRow;
            DBOptions.DuctileDetailingColumnsRow dbDDColumnRow;
            DBOptions.GeneralSpecsRow dbGeneralSpecRow;
            DBOptions.EarthQuakeDetailsRow dbEarthQuakeDetailsRow;
            DBOptions.WindK3Row dbWindK3Row;
            DBOptions.Windk1Row dbWindk1Row;
            DBOptions.WindK2Row dbWindK2Row;
            DBOptions.TerrainCategoryRow dbTerrainCategoryRow;
            DBOptions.ZonesRow dbZonesRow;
            DBOptions.StructureClassRow dbStructureClassRow;
            DBOptions.StructureNatureRow dbStructureNatureRow;
            DBOptions.SoilTypesRow dbSoilTypesRow;
            DBOptions.StructureTypesRow dbStructureTypesRow;
            DBOptions.DampingRatiosRow dbDampingRatiosRow;
            DBOptions.FetchRow dbFetchRow;
            DBOptions.FeatureTypeRow dbFeatureTypeRow;
            DBOptions.WindSlopeUpRow dbWindSlopeUpRow;
            DBOptions.WindSlopedownRow dbWindSlopeDownRow;
            DBOptions.DuctileDetailingColumnsRow dbDDColumnsRow;
            DBOptions.DuctileDetailingBeamsRow dbDDBeamsRow;
            DBOptions.RebarPropsRow dbRebarPropsRow;
            DBOptions.UnitSystemBeamSpecRow dbUnitSystemBeamSpecRow;
            DBOptions.UnitSysColumnSpecRow dbUnitSysColumnSpecRow;
            DBOptions.UnitSysFootingsRow dbUnitSysFootingsRow;
            DBOptions.UnitSystemSlabsRow dbUnitSystemSlabsRow;
            DBOptions.UnitSysStairCaseRow dbUnitSysStairCaseRow;
            DBOptions.UnitSysGeneralSpecsRow dbUnitSysGeneralSpecsRow;
            DBOptions.UnitSysGeometryRow dbUnitSysGeometryRow;
            DBOptions.UnitSystemDDRow dbUnitSystemDDRow;
            DBOptions.UnitSysDDBeamsRow dbUnitSysDDBeamsRow;
            DBOptions.UnitSystemMaterialsRow dbUnitSystemMaterialsRow;
            // Set first by each AddSlabDefaultsRow call, then set again from SlabDefaults.Rows[1]
            // just before the rebar shapes that read its values.
            DBOptions.DefaultsRow dbDefaultsRow;
            DBOptions.FootingDefaultsRow dbFootingDefaultsRow;
            DBOptions.SlabDefaultsRow dbSlabDefaultsRow;
            DBOptions.MaterialsRow dbMaterialsRow;
            DBOptions.Col2DScalingRow dbCol2DScalingRow;
            DBOptions.Beam2DScalingRow dbBeam2DScalingRow;
            DBOptions.Slab2DScalingRow dbSlab2DScalingRow;
            DBOptions.ScaleFactor2DRow dbScaleFactor2DRow;
            DBOptions.TextHeight2DRow dbTextHeight2DRow;
            // Reassigned once per rebar shape; every lug added after an assignment is attached to
            // that shape until the next assignment.
            DBOptions.RebarShapesRow dbRebarShapeRow;
            DBOptions.OptionsRow dbOptionsRow;
            DBOptions.MailInfoRow dbMailInfoRow;

            

            // One try covers every Add call and the serialization. A single failing row therefore
            // stops all rows after it, and the file is then not written by this call.
            try
            {
                //Adding the General defaults details into the DBOptions object

                dbGeneralRow = (DBOptions.GeneralRow)dbOptions.General.AddGeneralRow(8, 6, 4, 40.0, 25.0, 15.0, 50.0, 75.0, 25.0, 415.0, 250.0, 5000.0, 0.05, 0.17, 0.00001, 8.0, 20.0, 12.0, 415.0, 1.4, 2.0, 4.0, 22.5, 1.5, 25.0, 1.15, 200000.0, 40.0, 23.0, 4.0, 1.5, 1.5, 1.5, 12, 50, 0.1, 1.0, 19.0, true);

                //Adding the ColumnSpec details into the DBOptions object
                dbColumnSpecRow = (DBOptions.ColumnSpecRow)dbOptions.ColumnSpec.AddColumnSpecRow(0.8, 4.0, 4, 6, 12.0, 300.0, 40, 50, 30, 5, 0.25, "Side", 16, 48, 1, 1, 1, 2, true, 13, 141, 149);

                //Adding the FootingSpec details into the DBOptions object
                dbFootingSpecRow = (DBOptions.FootingSpecRow)dbOptions.FootingSpec.AddFootingSpecRow(0.15, 50.0, 450.0, 10.0, 50.0, 75.0, 250.0, 12.0, 4.0, 0.7, 10, 16, 20, "Rectangular", 1.2, 1, 0.3, 0.3, "Stepped", 0.9, 0.9, 0.3, 10, 32, 33, true, 149);

                //Adding the BeamSpec details into the DBOptions object
                dbBeamSpecRow = (DBOptions.BeamSpecRow)dbOptions.BeamSpec.AddBeamSpecRow(0.2, 4.0, 4.0, 12.0, 300.0, 25.0, 24.0, 12.0, 25, 15, 180.0, 0.1, 300, 300.0, 2, 0.25, 8.0, 0.75, 50, 142, 200, 43, 181, 143, true, 149, 1);

                //Adding the SlabSpec details into the DBOptions object
                dbSlabSpecRow = (DBOptions.SlabSpecRow)dbOptions.SlabSpec.AddSlabSpecRow(0.15, 50.0, 450.0, 3.0, 8.0, System.Math.Round(18.75, 0), 15.0, 25.0, 1.0, 0.15, 0.25, 0.1, 0.15, 0.2, 0.75, 0.375, 450.0, 6.0, "Cranked", 13, 15, 8, 8, 120, 160, true, 32, 50.00, 50, 142, 200, 43, 106, 0.5, 0.23000000000000001, 50.0, 149);


                //Adding the Stair Case defaults details into the DBOptions object
                dbStairCaseRow = dbOptions.StairCaseSpec.AddStairCaseSpecRow(0.15, 0.02, 1.0, 3.0, 0.2, 0.25, 0.9, 0.12, 12.0, 10.0, 300, 20, 20, 10, 12, 200, 300);

                //Adding the Geometry defaults details into the DBOptions object
                dbGeometrySpecRow = dbOptions.GeometrySpec.AddGeometrySpecRow(0.2, 1, 1.2, 1, 0.2, 1, 1.2, 1, 0.3, 1, 10.0, 1, 0.2, 1, 1.0, 1, 0.2, 1, 1.2, 1, 0.3, 1, 10.0, 1, 0.5, 1, 6.0, 1, 0.1, 1, 0.3, 1, 0.5, 1, 6.0, 1, 0.6, 1, 6.0, 1, 0.15, 1, 1.5, 1, 0.6, 1, 6.0, 1, 0.1, 1, 1.2, 1, 0.3, 1, 6.0, 1, 0.3, 1, 6.0, 1, 0.6, 1, 6.0, 1, 0.1, 1, 0.5, 1, 1.2, 1, 6.0, 1);

                //Adding the DuctileDetailing Colulmn defaults details into the DBOptions object
                dbDDColumnRow = dbOptions.DuctileDetailingColumns.AddDuctileDetailingColumnsRow(200, "Cl: 7.1.2 of IS 13920", 0.4, "Cl:7.1.3 of IS 13920", 0.5, "Cl: 7.2.1 of IS 13920", 100, "Cl: 7.2.2 of IS 13920", 300, "Cl: 7.2.3 of IS 13920", 0.5, "Cl: 7.3.3 of IS 13920", 1, "Cl: 7.4.1 of IS 13920", 0.25, "Cl: 7.4.6 of IS 13920", 300, "Cl: 7.4.2 of IS 13920", 4000, 300, 0.167, 450, 100, 75, "Cl: 1.1.1 of IS 13920");

                //Adding the GeneralSpecs defaults details into the DBOptions object
                dbGeneralSpecRow = (DBOptions.GeneralSpecsRow)dbOptions.GeneralSpecs.AddGeneralSpecsRow(250, "Cl: 23.2(a) of IS 456", 7.0, 20, 26, "Cl: 42 &23.2.1 of IS 456", 10.0, 0.58, "Cl: 42 &23.2.1 of IS 456", 0.0003, "Cl: 6.2.4 .1 of IS 456", 1.6, "Cl: 6.2.5.1 of IS 456", 0.3, 0.2, 0.1, "Cl: 35.3.2 of IS 456", 0.28, 1.9, 60, 25, "Cl: 26.2.1.1 of IS 456", "Cl: 26.2.1.1 of IS 456", 0.7, "Cl: 6.2.2 of IS 456", 0.63, 4, "Table 20 of IS 456");


                //Adding the EarthQuakeData defaults details into the DBOptions object
                dbEarthQuakeDetailsRow = (DBOptions.EarthQuakeDetailsRow)dbOptions.EarthQuakeDetails.AddEarthQuakeDetailsRow(3.0, 0.1, 1, 1.0, 1.0, 1, 3, 1, 0.05, 1, "Table2 of IS:1893", "Table7 of  IS: 1893", "Table6 of IS: 1893", "Cl 6.4.5 of IS: 1893 ", "Cl 7.6 of IS:1893", "Table3 of IS:1893", 0.01, 0.01, 30.0, 2, 0.25, true);

                //Adding the WindK3K4 defaults details into the DBOptions object
                dbWindK3Row = dbOptions.WindK3.AddWindK3Row(50.0, 50.0, 50.0, 18.0, 10.0, 50.0, 50.0, 20.0, 20.0, 1, 166.67, 166.67, 0.36, 0.36, 0.36, 0.36, 1.216, 1.216, false, 1.216);

                //Adding the Windk1 defaults details into the DBOptions object
                dbWindk1Row = dbOptions.Windk1.AddWindk1Row(33.0, 1, 1.0, 1, 50.0, 1.3, 1, false, false, 0.9, 0.8, true, 100.0, "Cl: 5.2 & Fig 1", "Cl : 5.3.1 Table1 of IS 875(P3)", "Cl: 5.3.4 of IS 875(3)", true);

                //Adding the Windk2 defaults details into the DBOptions object
                dbWindK2Row = dbOptions.WindK2.AddWindK2Row(false, "C:l 5.3.2.2 Table2 of IS 875(Part3)", 2, 3, 1, 4, 1, 2, 1, 3, 1.0, 1.0, 1.0, 1.0, 12, 20, 35, 60, "Cl 5.3.2.4 table 3 of IS 875(3)", 1.0);

                //Adding the TerrainParameters defaults details into the DBOptions object
                dbTerrainCategoryRow = dbOptions.TerrainCategory.AddTerrainCategoryRow("1 = Open Terrain with Obstructions ht < 1.5 m;");

                // Each terrain row holds only a string, and its leading digit 1 to 4 is the
                // category number. This call passes no separate number, so the number lives only
                // in the text and in the order the rows are added.
                dbTerrainCategoryRow = dbOptions.TerrainCategory.AddTerrainCategoryRow("2 = Open Terrain with Scattered Obtructions of ht 1.5 to 10 m;");

                dbTerrainCategoryRow = dbOptions.TerrainCategory.AddTerrainCategoryRow("3 = Terrain with Numerous Obtructions of upto 10 m ht well Wooded areas;");

                // The four categories are added in ascending order of their leading digit.
                dbTerrainCategoryRow = dbOptions.TerrainCategory.AddTerrainCategoryRow("4 = Terrain with highly Numerous Spaced Obtructions of ht above 25 m;");


                //Adding the Zones defaults details into the DBOptions object
                dbZonesRow = dbOptions.Zones.AddZonesRow("I", 0.1, 33);

                dbZonesRow = dbOptions.Zones.AddZonesRow("II", 0.1, 39);

                dbZonesRow = dbOptions.Zones.AddZonesRow("III", 0.16, 44);

                dbZonesRow = dbOptions.Zones.AddZonesRow("IV", 0.24, 47);

                dbZonesRow = dbOptions.Zones.AddZonesRow("V", 0.36, 50);

                dbZonesRow = dbOptions.Zones.AddZonesRow("VI", 0.42, 55);

                //Adding the StructureClass defaults details into the DBOptions object
                dbStructureClassRow =
                    dbOptions.StructureClass.AddStructureClassRow(
                        "All General Buildings", 50, 1);

                // The first row pairs 50 with a third value of exactly 1, and the other three
                // scale around it: 5 gives 0.73, 25 gives 0.91 and 100 gives 1.07. Sorted by the
                // second value (5, 25, 50, 100), the third value therefore rises across all four
                // rows.
                dbStructureClassRow = dbOptions.StructureClass.AddStructureClassRow("Temporary Structures", 5, 0.73);

                dbStructureClassRow = dbOptions.StructureClass.AddStructureClassRow("UnImportant Strcutures", 25, 0.91);

                dbStructureClassRow = dbOptions.StructureClass.AddStructureClassRow("Important Structures", 100, 1.07);

                //Adding the StructureNature defaults details into the DBOptions object
                dbStructureNatureRow = dbOptions.StructureNature.AddStructureNatureRow("Post Cyclonic Structures", 1.3);

                // The three rows are added with their second value falling: 1.3, 1.15, then 1.1.
                dbStructureNatureRow =
                    dbOptions.StructureNature.AddStructureNatureRow("Industrial Cyclonic Structures", 1.15);

                dbStructureNatureRow =
                    dbOptions.StructureNature.AddStructureNatureRow("All other Cyclonic Structures", 1.1);

                //Adding the SoilTypes defaults details into the DBOptions object
                dbSoilTypesRow = dbOptions.SoilTypes.AddSoilTypesRow("Hard Soil");

                // Soil types, like the structure and feature types below, carry only a name in
                // this call. Apart from the text, the order Hard, Medium, Soft is all that
                // distinguishes them.
                dbSoilTypesRow = dbOptions.SoilTypes.AddSoilTypesRow("Medium Soil");

                dbSoilTypesRow = dbOptions.SoilTypes.AddSoilTypesRow("Soft Soil");


                //Adding the StructureTypes defaults details into the DBOptions object
                dbStructureTypesRow = dbOptions.StructureTypes.AddStructureTypesRow("RC Frame Building");

                dbStructureTypesRow = dbOptions.StructureTypes.AddStructureTypesRow("Steel Frame Building");

                dbStructureTypesRow = dbOptions.StructureTypes.AddStructureTypesRow("Other Buildings");


                //Adding the DampingRatios defaults details into the DBOptions object
                dbDampingRatiosRow = dbOptions.DampingRatios.AddDampingRatiosRow("3.20(Factor)", 0);

                // Each damping row stores a label and a number, and the factor appears only inside
                // the label text; for example "1.00(Factor)" is paired with 0.05. Across the nine
                // rows the numbers rise from 0 to 0.3 while the factors written in the labels fall
                // from 3.20 to 0.50. This call stores that factor only as text.
                dbDampingRatiosRow = dbOptions.DampingRatios.AddDampingRatiosRow("1.40(Factor)", 0.02);

                dbDampingRatiosRow = dbOptions.DampingRatios.AddDampingRatiosRow("1.00(Factor)", 0.05);

                dbDampingRatiosRow = dbOptions.DampingRatios.AddDampingRatiosRow("0.90(Factor)", 0.07);

                dbDampingRatiosRow = dbOptions.DampingRatios.AddDampingRatiosRow("0.80(Factor)", 0.1);

                dbDampingRatiosRow = dbOptions.DampingRatios.AddDampingRatiosRow("0.70(Factor)", 0.15);

                dbDampingRatiosRow = dbOptions.DampingRatios.AddDampingRatiosRow("0.60(Factor)", 0.2);

                dbDampingRatiosRow = dbOptions.DampingRatios.AddDampingRatiosRow("0.55(Factor)", 0.25);

                dbDampingRatiosRow = dbOptions.DampingRatios.AddDampingRatiosRow("0.50(Factor)", 0.3);

                //Adding the Fetch defaults details into the DBOptions object
                dbFetchRow = dbOptions.Fetch.AddFetchRow(0.2, 12, 20, 35, 60);

                // Eight rows keyed by a first value rising from 0.2 to 50. Within each row the
                // four following values rise left to right, and none of those four columns ever
                // falls from one row to the next; the last column, for example, goes 60, 95, 130,
                // 190, 300, 450, 500, 500. The first row's 12, 20, 35, 60 also appear in the
                // WindK2 row above.
                dbFetchRow = dbOptions.Fetch.AddFetchRow(0.5, 20, 30, 55, 95);

                dbFetchRow = dbOptions.Fetch.AddFetchRow(1, 25, 45, 80, 130);

                dbFetchRow = dbOptions.Fetch.AddFetchRow(2, 35, 65, 110, 190);

                dbFetchRow = dbOptions.Fetch.AddFetchRow(5, 60, 100, 170, 300);

                dbFetchRow = dbOptions.Fetch.AddFetchRow(10, 80, 140, 250, 450);

                dbFetchRow = dbOptions.Fetch.AddFetchRow(20, 120, 200, 350, 500);

                // The 20 and 50 rows both end at 500, the only repeated value in that last column.
                dbFetchRow = dbOptions.Fetch.AddFetchRow(50, 180, 300, 400, 500);


                //Adding the Featuretype defaults details into the DBOptions object
                dbFeatureTypeRow = dbOptions.FeatureType.AddFeatureTypeRow("Hill");

                // Hill is added before Cliff; the table gets nothing but these names from this
                // call.
                dbFeatureTypeRow = dbOptions.FeatureType.AddFeatureTypeRow("Cliff");

                //Adding the WindSlopeUp defaults details into the DBOptions object
                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(0, 0, 0.8);

                // The upward table is a grid of ten groups keyed by a first value from 0 down to
                // -1.5. Each group has eight rows whose second value steps 0, 0.25, 0.5, 0.75,
                // 1.0, 1.25, 1.5, 2, with no 1.75 step. That gives 80 rows, added group by group
                // in this fixed order.
                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(0, 0.25, 0.6);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(0, 0.5, 0.35);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(0, 0.75, 0.2);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(0, 1.0, 0.15);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(0, 1.25, 0.1);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(0, 1.5, 0.075);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(0, 2, 0.05);

                // The -0.125 group repeats the third values of the 0 group exactly, from 0.8 down
                // to 0.05.
                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.125, 0, 0.8);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.125, 0.25, 0.6);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.125, 0.5, 0.35);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.125, 0.75, 0.2);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.125, 1.0, 0.15);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.125, 1.25, 0.1);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.125, 1.5, 0.075);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.125, 2.0, 0.05);

                // The -0.25 group differs from the two groups before it only in its first third
                // value, 0.7 instead of 0.8.
                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.25, 0, 0.7);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.25, 0.25, 0.6);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.25, 0.5, 0.35);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.25, 0.75, 0.2);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.25, 1.0, 0.15);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.25, 1.25, 0.1);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.25, 1.5, 0.075);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.25, 2.0, 0.05);

                // From here the groups start lower (0.6 for -0.375) and fall faster along the
                // second value.
                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.375, 0, 0.6);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.375, 0.25, 0.4);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.375, 0.5, 0.35);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.375, 0.75, 0.2);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.375, 1.0, 0.175);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.375, 1.25, 0.075);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.375, 1.5, 0.06);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.375, 2.0, 0.05);

                // In every upward group the third value never rises as the second value grows.
                // From the -0.5 group onward each group reaches 0 at its high end; -0.5, for
                // example, runs 0.38, 0.28, 0.18, 0.13, 0.09, 0.075, 0.005, 0.
                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.5, 0, 0.38);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.5, 0.25, 0.28);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.5, 0.5, 0.18);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.5, 0.75, 0.13);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.5, 1.0, 0.09);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.5, 1.25, 0.075);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.5, 1.5, 0.005);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.5, 2.0, 0);

                // The 0 entries start earlier as the key falls: -0.65 reaches 0 from second value
                // 1.5, -0.95 from 1.25, and -1 from 0.75.
                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.65, 0, 0.2);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.65, 0.25, 0.18);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.65, 0.5, 0.15);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.65, 0.75, 0.1);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.65, 1.0, 0.07);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.65, 1.25, 0.06);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.65, 1.5, 0);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.65, 2.0, 0);

                // Besides -0.65, -0.95 is the only key in this table that is not a multiple of
                // 0.125; it sits between -0.65 and -1.
                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.95, 0, 0.1);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.95, 0.25, 0.09);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.95, 0.5, 0.07);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.95, 0.75, 0.06);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.95, 1.0, 0.05);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.95, 1.25, 0);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.95, 1.5, 0);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-0.95, 2, 0);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-1, 0, 0.08);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-1, 0.25, 0.07);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-1, 0.5, 0.06);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-1, 0.75, 0);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-1, 1.0, 0);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-1, 1.25, 0);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-1, 1.5, 0);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-1, 2, 0);

                // The -1.25 group keeps a non-zero third value only at second value 0, where it is
                // 0.05.
                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-1.25, 0, 0.05);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-1.25, 0.25, 0);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-1.25, 0.5, 0);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-1.25, 0.75, 0);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-1.25, 1.0, 0);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-1.25, 1.25, 0);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-1.25, 1.5, 0);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-1.25, 2, 0);

                // The last group, -1.5, is zero throughout, so every upward row with that first
                // value yields 0.
                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-1.5, 0, 0);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-1.5, 0.25, 0);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-1.5, 0.5, 0);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-1.5, 0.75, 0);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-1.5, 1.0, 0);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-1.5, 1.25, 0);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-1.5, 1.5, 0);

                dbWindSlopeUpRow = dbOptions.WindSlopeUp.AddWindSlopeUpRow(-1.5, 2, 0);

                //Adding the WindSlopeDown defaults details into the DBOptions object
                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.0, 0, 0.8);

                // The downward table uses positive first values from 0 to 2.5 in eleven groups.
                // Each group has nine rows stepping the second value from 0 to 2 by 0.25,
                // including the 1.75 row the upward table does not have, for 99 rows in all.
                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.0, 0.25, 0.6);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.0, 0.5, 0.35);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.0, 0.75, 0.20);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.0, 1.0, 0.15);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.0, 1.25, 0.13);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.0, 1.5, 0.08);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.0, 1.75, 0.06);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.0, 2.0, 0.05);

                // The 0.125 group repeats the 0 group's third values exactly: 0.8, 0.6, 0.35, 0.2,
                // 0.15, 0.13, 0.08, 0.06, 0.05.
                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.125, 0, 0.8);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.125, 0.25, 0.6);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.125, 0.5, 0.35);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.125, 0.75, 0.20);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.125, 1.0, 0.15);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.125, 1.25, 0.13);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.125, 1.5, 0.08);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.125, 1.75, 0.06);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.125, 2, 0.05);

                // The 0.25 group starts at 0.7 like the upward -0.25 group, but its next value is
                // 0.5 where the upward one has 0.6.
                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.25, 0, 0.7);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.25, 0.25, 0.5);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.25, 0.5, 0.35);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.25, 0.75, 0.20);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.25, 1.0, 0.15);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.25, 1.25, 0.11);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.25, 1.5, 0.075);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.25, 1.75, 0.06);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.25, 2.0, 0.05);

                // The 0.375 group shares its first value of 0.6 with the upward -0.375 group.
                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.375, 0, 0.6);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.375, 0.25, 0.5);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.375, 0.5, 0.35);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.375, 0.75, 0.2);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.375, 1.0, 0.15);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.375, 1.25, 0.1);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.375, 1.5, 0.085);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.375, 1.75, 0.065);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.375, 2.0, 0.05);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.5, 0, 0.4);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.5, 0.25, 0.3);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.5, 0.5, 0.195);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.5, 0.75, 0.13);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.5, 1.0, 0.17);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.5, 1.25, 0.1);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.5, 1.5, 0.085);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.5, 1.75, 0.07);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.5, 2, 0.05);

                // The 0.65 group lies between the 0.5 and 1.0 groups, as -0.65 does in the
                // upward table.
                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.65, 0, 0.2);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.65, 0.25, 0.18);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.65, 0.5, 0.16);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.65, 0.75, 0.14);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.65, 1, 0.12);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.65, 1.25, 0.09);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.65, 1.5, 0.08);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.65, 1.75, 0.06);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(0.65, 2, 0);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1, 0, 0.15);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.0, 0.25, 0.16);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.0, 0.5, 0.17);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.0, 0.75, 0.1);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.0, 1, 0.1);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.0, 1.25, 0.08);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.0, 1.5, 0.07);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.0, 1.75, 0.06);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.0, 2, 0);

                // After 0.65 the keys step to 1, 1.3, 1.5, 2 and 2.5. The key 1.3 has no negative
                // counterpart upward, where the keys past -0.65 are -0.95, -1, -1.25 and -1.5.
                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.3, 0, 0.1);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.3, 0.25, 0.1);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.3, 0.5, 0.09);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.3, 0.75, 0.08);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.3, 1.0, 0.07);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.3, 1.25, 0.065);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.3, 1.5, 0.06);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.3, 1.75, 0.05);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.3, 2, 0);

                // In the 1.5 group the third value is 0 from second value 1.5 onward.
                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.5, 0, 0.085);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.5, 0.25, 0.08);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.5, 0.5, 0.08);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.5, 0.75, 0.07);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.5, 1.0, 0.06);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.5, 1.25, 0.055);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.5, 1.5, 0);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.5, 1.75, 0);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(1.5, 2.0, 0);

                // The 2 and 2.5 groups are identical: 0.05 at second value 0 and 0 at every other
                // step.
                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(2, 0, 0.05);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(2, 0.25, 0.0);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(2, 0.5, 0);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(2, 0.75, 0);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(2, 1, 0);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(2, 1.25, 0);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(2, 1.5, 0);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(2, 2, 0);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(2.5, 0, 0.05);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(2.5, 0.25, 0);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(2.5, 0.5, 0);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(2.5, 0.75, 0);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(2.5, 1.0, 0);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(2.5, 1.25, 0);

                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(2.5, 1.5, 0);

                // Last downward row; the tables above hold 80 upward and 99 downward rows.
                dbWindSlopeDownRow = dbOptions.WindSlopedown.AddWindSlopedownRow(2.5, 2.0, 0);

                //Adding the Ductile Detailing Columns defaults details into the DBOptions object
                dbDDColumnsRow = dbOptions.DuctileDetailingColumns.AddDuctileDetailingColumnsRow(200, "Cl: 7.1.2 of IS 13920", 0.4, "Cl:7.1.3 of IS 13920", 0.5, "Cl: 7.2.1 of IS 13920", 100, "Cl: 7.2.2 of IS 13920", 300, "Cl: 7.2.3 of IS 13920", 0.5, "Cl: 7.3.3 of IS 13920", 1, "Cl: 7.4.1 of IS 13920", 0.25, "Cl: 7.4.6 of IS 13920", 300, "Cl: 7.4.2 of IS 13920", 4000, 300, 0.167, 450, 100, 75, "Cl: 1.1.1 of IS 13920");


                //Adding the Ductile Detailing Beams defaults details into the DBOptions object
                dbDDBeamsRow = dbOptions.DuctileDetailingBeams.AddDuctileDetailingBeamsRow(3, "Cl: 5.2 of IS 13920", "Cl: 3.4 of IS 13920", 0.3, "Cl: 6.1.2 of IS 13920", 0.24, "Cl: 6.2.1b of IS 13920", 2.5, "Cl: 6.2.2 of IS 13920", 0.5, "Cl: 6.2.3 of IS 13920", 0.25, "Cl: 6.1.4 of IS 13920", 2, "Cl: 6.2.1a of IS 13920", 0.25, "Cl: 6.2.4 of IS 13920", 10, "Cl: 6.2.5 of IS 13920", 0.5, "Cl: 6.3.5 of IS 13920", 5000, "Cl: 6.3.2 of IS 13920", 200, "Cl: 6.1.3 of IS 13920", 50, "Cl: 6.3.5 of IS 13920", 150, "Cl: 6.3.5 of IS13920", 2, "Cl: 6.3.5 of IS 13920", 10, 75, "Cl: 3.4 of IS 13920", 8, 6, "Cl: 6.3.2 of IS 13920", 150, "Cl: 6.2.6 of IS 13920", 20, 15, "Cl: 5.2 of IS 13920", 415, "Cl: 5.3 of IS 13920", 8, 0.25, 100, "Cl: 6.3.5 of IS 13920");


                //Adding the DBOptions Rebar diameter details into the DBOptions object
                dbRebarPropsRow = dbOptions.RebarProps.AddRebarPropsRow(6, 28.27, 0.22, 18.85);
                // Sizes are added in ascending order: 6, 8, 12, 20. In each row the second value
                // matches π·d²/4 and the fourth matches π·d to the digits given. For 8 that is
                // π·64/4 = 50.27 and π·8 = 25.133.
                dbRebarPropsRow = dbOptions.RebarProps.AddRebarPropsRow(8, 50.27, 0.395, 25.13300);
                dbRebarPropsRow = dbOptions.RebarProps.AddRebarPropsRow(12, 113.1, 0.888, 37.699);
                // For 20: π·400/4 = 314.16 and π·20 = 62.832. A size added here keeps that
                // relation only if both derived values are worked out the same way.
                dbRebarPropsRow = dbOptions.RebarProps.AddRebarPropsRow(20, 314.16, 2.466, 62.832);


                //Adding the UnitSystems details into the DBOptions object
                dbUnitSystemBeamSpecRow = dbOptions.UnitSystemBeamSpec.AddUnitSystemBeamSpecRow(2, 2, 2, 2, 2, 2, 2, 2, 2);

                // The unit rows hold small integer selectors, mostly 1 and 2 with a 3 in the
                // footings row, and some mix in unit text. Every argument is positional, so its
                // place in the call alone decides which field it sets.
                dbUnitSysColumnSpecRow = dbOptions.UnitSysColumnSpec.AddUnitSysColumnSpecRow(2, 2, 2, 2, 2);

                dbUnitSysFootingsRow = dbOptions.UnitSysFootings.AddUnitSysFootingsRow(2, 2, 2, 2, 2, 3, 2, 2, 1, 1, 1, 1, 1, 1);

                dbUnitSystemSlabsRow = dbOptions.UnitSystemSlabs.AddUnitSystemSlabsRow(2, 2, 2, 2, 2, 2, 2, 2, 2, 2, 2, 2, 2);

                // The two "kN/m^2" strings sit among the integers; moving them one place would
                // shift every later argument into a different field.
                dbUnitSysStairCaseRow = dbOptions.UnitSysStairCase.AddUnitSysStairCaseRow(1, 1, 2, 2, 2, 2, 2, 1, 1, 2, 1, 1, 2, 1, 2, 1, "kN/m^2", "kN/m^2", 1, 1, 1, 1, 1, 1);

                dbUnitSysGeneralSpecsRow =
                    dbOptions.UnitSysGeneralSpecs.AddUnitSysGeneralSpecsRow(2, 2, 2, 1, 2, 2, 2, 1, 1, 2, 1, 1, 2, 1, 1, 2, 1, 1, 2, 1, 1, 2);

                // The 36 arguments, all 1, match in count the 36 values of the GeometrySpec row
                // above, each of which is likewise followed by a 1.
                dbUnitSysGeometryRow =
                    dbOptions.UnitSysGeometry.AddUnitSysGeometryRow(1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1,
                                                                    1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1);

                dbUnitSystemDDRow =
                    dbOptions.UnitSystemDD.AddUnitSystemDDRow(2, 2, 2, 2, 2, 2, 2, 2);

                dbUnitSysDDBeamsRow =
                    dbOptions.UnitSysDDBeams.AddUnitSysDDBeamsRow(2, 2, 2, 2, 2, 2, 2, 2, 1, 1, 2, 1, 1, 2, 1, 1, 2, 2);


                // Unit text in this row appears in three places among the integers, so argument
                // positions must be kept exactly.
                dbUnitSystemMaterialsRow =
                    dbOptions.UnitSystemMaterials.AddUnitSystemMaterialsRow(1, 1, 2, 1, 2, 1, 1, 1, 2, "kN/m^3", "N/mm^2",
                                                                           "N/mm^2", 2, 1, 2, 1, 1, 2, 1, 1, 2, 1,
                                                                           "KN/m^3", "KN/m^2", "KN/ m^3");


                //Adding the DBOptions objects defaults into the DBOptions object
                dbDefaultsRow =
                    dbOptions.Defaults.AddDefaultsRow(0, 3.0, 8, 20, 4.0, 1, 1, 0.3, 2.7, 8.0, 2,
                                                                         200, 1, 0, 0.4, 0.1, 3, 0, 4.0, 20, 2,
                                                                         20, 20, 2, 2, 1, 1.2, 20, 2, 2, 300, 300, true,
                                                                         true, false, false, 20, 3);


                // Eleven positional arguments, starting with 0 as the Defaults row above does.
                dbFootingDefaultsRow =
                    dbOptions.FootingDefaults.AddFootingDefaultsRow(0, 4.0, 20, 4, 0, 0, 0, 0.1, 3.0, 8, 200);

                // Two SlabDefaults rows are added, and their order matters because only the second
                // is read back for the cranked bar lugs. They share the first four values (120.0,
                // 12.0, 160.0, 10.0); where this first row has 0.1, 80.0, 45.0, the second has 0,
                // 0, 0.
                dbSlabDefaultsRow =
                    dbOptions.SlabDefaults.AddSlabDefaultsRow(120.0, 12.0, 160.0, 10.0, 0.1, 80.0, 45.0, 14.0, 22.0, 0.15,
                                                             76.0, 45.0, 20.0, 30.0);

                // This second row is what Rows[1] returns below, so its values set the lug entries
                // of shapes 26 to 31 that read MAASL, MSL, MSA, CAASL, CSL, CSA, MCSL and CCSL.
                dbSlabDefaultsRow =
                    dbOptions.SlabDefaults.AddSlabDefaultsRow(120.0, 12.0, 160.0, 10.0, 0, 0, 0, 30.0, 85.0, 10.0, 75.0,
                                                              45.0, 25.0, 10.0);


                //Adding the DBOptions material details into the DBOptions object
                dbMaterialsRow = dbOptions.Materials.AddMaterialsRow(1, "ALUMINUM");

                // Ids 1 to 4 are passed explicitly and follow the alphabetical order of the names.
                dbMaterialsRow = dbOptions.Materials.AddMaterialsRow(2, "CONCRETE");

                dbMaterialsRow = dbOptions.Materials.AddMaterialsRow(3, "STAINLESS STEEL");

                dbMaterialsRow = dbOptions.Materials.AddMaterialsRow(4, "STEEL");


                //Adding the 2D scales details into the DBOptions object
                dbCol2DScalingRow = dbOptions.Col2DScaling.AddCol2DScalingRow(1, 1.0, 0.025);

                // The column and slab scaling rows are identical (1, 1.0, 0.025); only the beam
                // row differs, with 0.5 and 0.1.
                dbBeam2DScalingRow = dbOptions.Beam2DScaling.AddBeam2DScalingRow(1, 0.5, 0.1);

                dbSlab2DScalingRow = dbOptions.Slab2DScaling.AddSlab2DScalingRow(1, 1.0, 0.025);

                // Like the three scaling rows, the scale factor and text height rows each start
                // with 1.
                dbScaleFactor2DRow = dbOptions.ScaleFactor2D.AddScaleFactor2DRow(1, 1.0);

                dbTextHeight2DRow = dbOptions.TextHeight2D.AddTextHeight2DRow(1, 100.0);


                // Index 1 is the second SlabDefaults row, so it needs both rows above to exist.
                // Reordering or removing the two AddSlabDefaultsRow calls changes which values the
                // shapes below receive.
                dbSlabDefaultsRow = (DBOptions.SlabDefaultsRow)dbOptions.SlabDefaults.Rows[1];


                
                // Shape rows take an id, a second argument and a description. In every shape here
                // that second argument equals the number of AddLugsRow calls that follow before
                // the next shape: 1 for shapes 0 and 1, 2 for 11, 3 for 23 and 26 to 31, and 5 for
                // 46.
                dbRebarShapeRow = dbOptions.RebarShapes.AddRebarShapesRow(0, 1, "Staight Bar (0 H)");
                // Each lug takes its parent shape row, a letter naming its place (A, B, C and so
                // on), "H" or "L", two numbers and a flag. Across this method every "L" lug has 0
                // as its fifth argument, and every "H" lug a non-zero one, such as 90 here.
                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "A", "H", 100, 90, false);


                // Shape 1 differs from shape 0 only in its single lug, which is "L" with 0 instead
                // of "H" with 90.
                dbRebarShapeRow = dbOptions.RebarShapes.AddRebarShapesRow(1, 1, "Staight Bar (0 L)");
                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "A", "L", 100, 0, false);


                // Shape 11 joins the two single-lug cases: an "H" lug with 90, then an "L" lug
                // with 0.
                dbRebarShapeRow = dbOptions.RebarShapes.AddRebarShapesRow(11, 2, "L - Bar (11)");
                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "A", "H", 100, 90, false);
                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "B", "L", 100, 0, false);


                // Shape 23 puts an "L" leg between two "H" legs whose fifth arguments, -90 and 90,
                // have opposite signs at the two ends.
                dbRebarShapeRow = dbOptions.RebarShapes.AddRebarShapesRow(23, 3, "Double L - Bar (23)");
                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "A", "H", 100, -90, false);
                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "B", "L", 100, 0, false);
                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "C", "H", 100, 90, false);


                // Shape 46 alternates L, H, L, H, L. Its "H" legs take -45 and 45, and the outer
                // "L" legs share 20 while the middle one has 60.
                dbRebarShapeRow = dbOptions.RebarShapes.AddRebarShapesRow(46, 5, "5 Legs Cranked Bar (46)");
                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "A", "L", 20, 0, false);
                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "B", "H", 100, -45, false);
                // This is the only lug in the method whose last argument is true.
                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "C", "L", 60, 0, true);


                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "D", "H", 100, 45, false);

                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "E", "L", 20, 0, false);


                // From here the third argument of the "L" lugs and the fifth argument of the "H"
                // lug come from the slab defaults row, not from literals; shape 26 takes MAASL,
                // then -MSA, then MSL.
                dbRebarShapeRow = dbOptions.RebarShapes.AddRebarShapesRow(26, 3, "3 Legs Cranked Bar (26M)");
                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "A", "L", dbSlabDefaultsRow.MAASL, 0, false);

                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "B", "H", 100, -dbSlabDefaultsRow.MSA, false);

                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "C", "L", dbSlabDefaultsRow.MSL, 0, false);


                // Shape 27 mirrors 26: the same lengths in reverse order, MSL then MAASL, with MSA
                // flipped to positive.
                dbRebarShapeRow = dbOptions.RebarShapes.AddRebarShapesRow(27, 3, "3 Legs Cranked Bar (26MR)");
                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "A", "L", dbSlabDefaultsRow.MSL, 0, false);

                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "B", "H", 100, dbSlabDefaultsRow.MSA, false);

                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "C", "L", dbSlabDefaultsRow.MAASL, 0, false);


                // Shapes 28 and 29 repeat the 26/27 pattern using CAASL, CSL and CSA: 28 takes
                // -CSA, and 29 reverses the order and takes +CSA.
                dbRebarShapeRow = dbOptions.RebarShapes.AddRebarShapesRow(28, 3, "3 Legs Cranked Bar (26C)");
                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "A", "L", dbSlabDefaultsRow.CAASL, 0, false);

                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "B", "H", 100, -dbSlabDefaultsRow.CSA, false);

                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "C", "L", dbSlabDefaultsRow.CSL, 0, false);


                dbRebarShapeRow = dbOptions.RebarShapes.AddRebarShapesRow(29, 3, "3 Legs Cranked Bar (26CR)");
                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "A", "L", dbSlabDefaultsRow.CSL, 0, false);

                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "B", "H", 100, dbSlabDefaultsRow.CSA, false);

                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "C", "L", dbSlabDefaultsRow.CAASL, 0, false);


                // Shapes 30 and 31 follow the same mirrored pattern with MCSL and CCSL and reuse
                // CSA: 30 takes +CSA and 31 takes -CSA.
                dbRebarShapeRow = dbOptions.RebarShapes.AddRebarShapesRow(30, 3, "3 Legs Cranked Bar (26CR)");
                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "A", "L", dbSlabDefaultsRow.MCSL, 0, false);

                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "B", "H", 100, dbSlabDefaultsRow.CSA, false);

                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "C", "L", dbSlabDefaultsRow.CCSL, 0, false);


                dbRebarShapeRow = dbOptions.RebarShapes.AddRebarShapesRow(31, 3, "3 Legs Cranked Bar (26CR)");
                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "A", "L", dbSlabDefaultsRow.CCSL, 0, false);

                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "B", "H", 100, -dbSlabDefaultsRow.CSA, false);

                // Like every row above, the shapes reach the file only because they are added
                // before the serialization at the end of the try.
                dbOptions.Lugs.AddLugsRow(dbRebarShapeRow, "C", "L", dbSlabDefaultsRow.MCSL, 0, false);

       
        
        
        
        
        
        
         //Adding the Options defaults details into the DBOptions object
                dbOptionsRow =
            dbOptions.Options.AddOptionsRow(0.2, 0.0254, 0.05, false, true, true, true, true, true, true, true, true, true, true, true, true, true, true);

           


                // The last table row. After it the whole object is serialized to
                // strApplicationPath followed by \PERDefaults.dat, so any row meant for the file
                // has to be added before that call.
                dbMailInfoRow =
                    dbOptions.MailInfo.AddMailInfoRow("sender@mail.example", "<password>", "copy@mail.example", false, "support@vendor.example", "sales@vendor.example","");

                //Writing the DBOptions object into the PERDefaults.dat file in the application path
                PERSerialize(strApplicationPath + @"\PERDefaults.dat", dbOptions);

            }
            catch (Exception ex)
            {
                // The trace entry joins the exception message, the current method's name obtained
                // through reflection, and DateTime.Now in local time into one string.
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
                // Rethrowing hands the exception to the caller instead of a partly filled object,
                // so the return below is reached only on success.
                throw ex;
            }

            // Returns the same instance that was passed to PERSerialize, so a caller can use the
            // defaults at once without reading PERDefaults.dat back.
            return dbOptions;

        }


    }
}
