/*
 * Turns staircase flight rows into a reinforced-concrete design and a 3D DXF model of the bars and
 * the concrete. For each flight, StairCaseDesign builds an RCDesignProperties object from the
 * row's geometry and loads and from the first rows of the shared rebar option tables. It then runs
 * RCDesign.DesignStairCaseHTML and reads back the main bar coordinates that call produced. Those
 * bars are extruded into faces inside a bars block, which is placed repeatedly across the waist
 * width, followed by a solid staircase block placed once. The block registry and section writing
 * are static on AECDXFWriter, so a block name already registered there is not defined again by a
 * later flight or call.
 */
using System;
using System.Collections.Generic;
using Autodesk.AutoCAD.Interop.Common;
using Autodesk.AutoCAD.Interop;
using System.IO;
using GARDENIA;
using AEC.DelaunayTriangulator;
using TerrainLib;
using MelnoNix;
using RCDesigner;
using System.Data;
using System.Drawing.Imaging;
using ColorIndex;
using System.Reflection.Emit;
using LengthUnits = GARDENIA.UnitSystems.LengthUnits;
using ForceUnits = GARDENIA.UnitSystems.ForceUnits;
using NumberUnits = GARDENIA.UnitSystems.NumberUnits;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        

        /// <summary>
        /// Designs each flight in the array and writes its bar blocks and a solid block, with their
        /// placed references, into the shared DXF writer. Each flight reads the first row of each
        /// option table, so those tables must hold at least one row. A flight that fails ends the
        /// pass and its error goes to the caller.
        /// </summary>
        public static void StairCaseDesign(BuildingDBase.StairCaseRow[] drStairFlight, BuildingDBase.StairCaseSLABRow drStairSlab, string Path, string DXFFileName, ProESTPlus.AECDXFWriter aecDXF, string LayerName, bool IsIntial)
        {
            try
            {
                // Flights are handled in array order. Each one builds its own design inputs and
                // tables, while the DXF writer state, the registered blocks and the BBS folder
                // path carry over from one flight to the next.
                foreach (BuildingDBase.StairCaseRow drStairCase in drStairFlight)
                {
                    // A first design pass runs through RebarStairCaseDesign on the raw row. Any
                    // exception from it is caught and dropped, so the flight still goes on to the
                    // detailed design below.
                    try
                    {
                        RebarStairCaseDesign st_stairCase = new RebarStairCaseDesign();
                        st_stairCase.StairCaseDesign(drStairCase);

                    }
                    catch
                    {
                    }
                    // These option rows come from the application-wide rebar options dataset and
                    // are read again for every flight. oC and oUC are the column spec rows, and
                    // they supply the steel percentage limits and the maximum spacing used below.
                    DBOptions.StairCaseSpecRow oS = ProESTMDI.ME.dsReBarOptions.StairCaseSpec[0];
                    DBOptions.UnitSysStairCaseRow oUS = ProESTMDI.ME.dsReBarOptions.UnitSysStairCase[0];
                    DBOptions.GeneralRow oGeneral = ProESTMDI.ME.dsReBarOptions.General[0];
                    DBOptions.GeneralSpecsRow oGnrSpec = ProESTMDI.ME.dsReBarOptions.GeneralSpecs[0];
                    DBOptions.UnitSysGeneralSpecsRow oGnrUSSpec = ProESTMDI.ME.dsReBarOptions.UnitSysGeneralSpecs[0];
                    // The BBS folder path is passed through DirctoryChecking and stored back into
                    // the shared static field, which the final file write appends to.
                    HTMLUtil.BBSFilesFolderPath = ProESTMDI.DirctoryChecking(HTMLUtil.BBSFilesFolderPath);
                    DBOptions.ColumnSpecRow oC = ProESTMDI.ME.dsReBarOptions.ColumnSpec[0];
                    DBOptions.UnitSysColumnSpecRow oUC = ProESTMDI.ME.dsReBarOptions.UnitSysColumnSpec[0];

                    // IsFlight2 picks the F1 or F2 block names, and it records which way the
                    // flight line was read for its angle.
                    bool IsFlight2 = false;
                    RCDesignProperties op_StairCase = new RCDesignProperties();
                    // Fresh, empty tables are made for each flight and handed to the design object
                    // below. The design call fills them, so rows from one flight never end up in
                    // another flight's tables.
                    RCDesigner.MyTables.BeamsDataTable m_SevereCases = new RCDesigner.MyTables.BeamsDataTable();
                    RCDesigner.MyTables.BeamDeflectionDataTable m_Deflection = new RCDesigner.MyTables.BeamDeflectionDataTable();
                    RCDesigner.MyTables.tblSteelMainDataTable m_DataTableSteel = new RCDesigner.MyTables.tblSteelMainDataTable();
                    RCDesigner.MyTables.tSteelTiesDataTable m_DataTblSteelTies = new RCDesigner.MyTables.tSteelTiesDataTable();
                    RCDesigner.MyTables.CodeRefsDataTable m_CodeRefs = new RCDesigner.MyTables.CodeRefsDataTable();
                    RCDesigner.MyTables.UsableBarDiasDataTable m_UsableBarDias = new RCDesigner.MyTables.UsableBarDiasDataTable();
                    RCDesigner.MyTables.SCaseDistBarsDataTable m_SD_Bars = new RCDesigner.MyTables.SCaseDistBarsDataTable();/// Requirement of Error Log EM-0010
                    RCDesigner.MyTables.SCaseMainBarsDataTable m_SM_Bars = new RCDesigner.MyTables.SCaseMainBarsDataTable();
                    RCDesigner.MyTables.CoordsMainDataTable m_Coords = new RCDesigner.MyTables.CoordsMainDataTable(); /// Requirement of Error Log EM-0010
                    RCDesigner.MyTables.FlightGeometryDataTable m_Flight = new RCDesigner.MyTables.FlightGeometryDataTable(); /// Requirement of Error Log EM-0010
                    RCDesigner.MyTables.StepsGeometryDataTable m_Step = new RCDesigner.MyTables.StepsGeometryDataTable(); /// Requirement of Error Log EM-0010

                    // The row's lengths are used as metres. Converting from m to m keeps the unit
                    // and gives the Length values that the design object expects.
                    op_StairCase.StartLandingLength = UnitSystems.ConvertLength(drStairCase.FW, LengthUnits.m, LengthUnits.m);
                    op_StairCase.EndLandingLength = UnitSystems.ConvertLength(drStairCase.LW, LengthUnits.m, LengthUnits.m);
                    op_StairCase.WaistWidth = UnitSystems.ConvertLength(drStairCase.WSW, LengthUnits.m, LengthUnits.m);
                    op_StairCase.WaistThickness = UnitSystems.ConvertLength(drStairCase.WST, LengthUnits.m, LengthUnits.m);
                    op_StairCase.LF = UnitSystems.ConvertLength(drStairCase.LF, LengthUnits.m, LengthUnits.m);
                    op_StairCase.LT = UnitSystems.ConvertLength(drStairCase.LT, LengthUnits.m, LengthUnits.m);
                    // Both support beam widths are fixed at 0.23 m and are not read from the row.
                    op_StairCase.StartSupportBeamWidth = UnitSystems.ConvertLength(0.23, LengthUnits.m, LengthUnits.m);
                    op_StairCase.EndSupportBeamWidth = UnitSystems.ConvertLength(0.23, LengthUnits.m, LengthUnits.m);
                    // A landing no longer than its support beam is lengthened by the beam width. A
                    // 0.15 m landing becomes 0.38 m, a 0.23 m landing becomes 0.46 m, and a 0.30 m
                    // landing is kept as it is.
                    if (op_StairCase.StartLandingLength.value <= op_StairCase.StartSupportBeamWidth.value)
                    {
                        op_StairCase.StartLandingLength = UnitSystems.ConvertLength(op_StairCase.StartLandingLength.value + op_StairCase.StartSupportBeamWidth.value, LengthUnits.m, LengthUnits.m);
                    }
                    if (op_StairCase.EndLandingLength.value <= op_StairCase.EndSupportBeamWidth.value)
                    {
                        op_StairCase.EndLandingLength = UnitSystems.ConvertLength(op_StairCase.EndLandingLength.value + op_StairCase.EndSupportBeamWidth.value, LengthUnits.m, LengthUnits.m);
                    }
                    op_StairCase.nrOfSteps = Convert.ToInt32(drStairCase.NoOfSteps);
                    // Live and finish loads are kept in kN and m on both sides of the conversion.
                    op_StairCase.LiveLoad = UnitSystems.ConvertStress(drStairCase.LLoad, ForceUnits.kN, LengthUnits.m, ForceUnits.kN, LengthUnits.m);
                    op_StairCase.FinishLoad = UnitSystems.ConvertStress(drStairCase.FLoad, ForceUnits.kN, LengthUnits.m, ForceUnits.kN, LengthUnits.m);
                    op_StairCase.isLandingAtStart = true;
                    // Only X and Y of the flight line are used for the plan angle; Z is dropped.
                    double[] startptLineRow = new double[2] { drStairCase.LINERow.StartPoint[0], drStairCase.LINERow.StartPoint[1] };                  
                    double[] endptLineRow = new double[2] { drStairCase.LINERow.EndPoint[0], drStairCase.LINERow.EndPoint[1] };
                    double angle = 0;
                    // The name test is case sensitive. Any flight whose SCN lacks "Flight1" is
                    // treated as the second flight, and its angle is measured with the line
                    // reversed, from end to start.
                    if (drStairCase.SCN.Contains("Flight1"))
                    {
                        // Rounding to whole degrees lets the exact 0, 90, 180 and 270 tests below
                        // match lines that are only close to those directions; for example, 89.6
                        // becomes 90. Angles such as 45 fall to the final else branches.
                        angle = Math.Round(MathFunctions.GetAngleinDegreesOfLine2D(startptLineRow, endptLineRow));
                        IsFlight2 = false;
                    }
                    else
                    {
                        angle = Math.Round(MathFunctions.GetAngleinDegreesOfLine2D(endptLineRow, startptLineRow));
                        IsFlight2 = true;
                    }
                    // The design works in a local frame. The flight starts at the origin, runs
                    // along Y for the plan length L and rises in Z by LT minus LF, so a flight
                    // from level 3.0 to 4.5 ends at (0, L, 1.5). Plan position and rotation are
                    // applied later through the block references.
                    op_StairCase.StartPoint[0] = UnitSystems.ConvertLength(0, LengthUnits.m, LengthUnits.m).value;
                    op_StairCase.StartPoint[1] = UnitSystems.ConvertLength(0, LengthUnits.m, LengthUnits.m).value;
                    op_StairCase.StartPoint[2] = 0;
                    op_StairCase.EndPoint[0] = UnitSystems.ConvertLength(0, LengthUnits.m, LengthUnits.m).value;
                    op_StairCase.EndPoint[1] = UnitSystems.ConvertLength(drStairCase.LINERow.L, LengthUnits.m, LengthUnits.m).value;
                    op_StairCase.EndPoint[2] = op_StairCase.LT.value - op_StairCase.LF.value;
                    // The report name is the row's GP value with "S" added, and it is written
                    // under Path.
                    op_StairCase.HtmlFileName = drStairCase.GP.ToString() + "S";
                    op_StairCase.outputFilePath = Path;
                    op_StairCase.inSys = UnitSystems.DefineSystemSI();
                    op_StairCase.outSys = UnitSystems.DefineSystemSI();
                    // The stored unit fields are integers cast to LengthUnits. Bar diameter and
                    // cover come out in mm, which is why the cover is divided by 1000 when the
                    // bars are placed.
                    op_StairCase.bDia = UnitSystems.ConvertLength(oS.MainBarDia, (LengthUnits)oUS.L_MinDiaBar, LengthUnits.mm);
                    op_StairCase.dc = UnitSystems.ConvertLength(oS.coverMain, (LengthUnits)oUS.L_CoverMain, LengthUnits.mm);
                    op_StairCase.BeamTy = RCDesigner.RCDesign.BeamType.SimplySupported;
                    // The partial safety factors and the dead load come straight from the General
                    // options row.
                    op_StairCase.gs = oGeneral.MSFS;
                    op_StairCase.gc = oGeneral.MSFC;
                    op_StairCase.gl = oGeneral.DeadLoad;
                    // Tension and compression steel percentages start at a fixed 0.12, while the
                    // maximum and minimum come from the column spec row.
                    op_StairCase.ptt = UnitSystems.ConvertPercentage(0.12, NumberUnits.uni, NumberUnits.uni);
                    op_StairCase.ptc = UnitSystems.ConvertPercentage(0.12, NumberUnits.uni, NumberUnits.uni);
                    op_StairCase.ptMax = UnitSystems.ConvertPercentage(oC.LsMxSteel, NumberUnits.uni, NumberUnits.uni);
                    op_StairCase.ptMin = UnitSystems.ConvertPercentage(oC.LsMnSteel, NumberUnits.uni, NumberUnits.uni);
                    op_StairCase.Legs = 2;
                    op_StairCase.IsItSlab = false;
                    op_StairCase.IsIt2Way = false;
                    op_StairCase.IsBarBentUp = false;
                    op_StairCase.fck = UnitSystems.ConvertStress(Convert.ToDouble(oGeneral.GrdConc), ForceUnits.N, LengthUnits.mm, ForceUnits.N, LengthUnits.mm);
                    op_StairCase.fy = UnitSystems.ConvertStress(Convert.ToDouble(oGeneral.GrdSteel), ForceUnits.N, LengthUnits.mm, ForceUnits.N, LengthUnits.mm);
                    // Ec is the YMConcrete option times the square root of fck. With a YMConcrete
                    // of 5000 and an fck of 25, it is 5000 × 5 = 25000 N/mm².
                    op_StairCase.Ec = UnitSystems.ConvertStress(Convert.ToDouble(oGeneral.YMConcrete) * Math.Sqrt(op_StairCase.fck.value), ForceUnits.N, LengthUnits.mm, ForceUnits.N, LengthUnits.mm);
                    op_StairCase.Es = UnitSystems.ConvertStress(Convert.ToDouble(oGeneral.YM), ForceUnits.N, LengthUnits.mm, ForceUnits.N, LengthUnits.mm);
                    // Minimum spacing is taken from the maximum aggregate size and maximum spacing
                    // from the column spec limit, both converted to mm.
                    op_StairCase.minSp = UnitSystems.ConvertLength(oGeneral.MxAgg, (LengthUnits)oGnrUSSpec.MaxSizeAgg, LengthUnits.mm);
                    op_StairCase.maxSp = UnitSystems.ConvertLength(oC.LsMxSpcing, (LengthUnits)oUC.L_MaxSpacing, LengthUnits.mm);
                    op_StairCase.elong = UnitSystems.ConvertPercentage(15, NumberUnits.uni, NumberUnits.uni);
                    op_StairCase.wc = UnitSystems.ConvertWeight(oGeneral.Density, ForceUnits.kN, LengthUnits.m, ForceUnits.kN, LengthUnits.m, op_StairCase.inSys, op_StairCase.outSys);
                    // The second weight is a fixed 78.5 in kN and m units and is not read from the
                    // options.
                    op_StairCase.ws = UnitSystems.ConvertWeight(78.5, ForceUnits.kN, LengthUnits.m, ForceUnits.kN, LengthUnits.m, op_StairCase.inSys, op_StairCase.outSys);
                    op_StairCase.fys = UnitSystems.ConvertStress(Convert.ToDouble(oGeneral.GrdSteel), ForceUnits.N, LengthUnits.mm, ForceUnits.N, LengthUnits.mm, op_StairCase.inSys, op_StairCase.outSys);
                    // Distribution bars start at 10 mm and main bars at 12 mm, both at the maximum
                    // spacing. These are starting values, since the design call receives the
                    // object by ref and may change them.
                    op_StairCase.dBarDia = UnitSystems.ConvertLength(10, LengthUnits.mm, LengthUnits.mm, op_StairCase.inSys, op_StairCase.outSys);
                    op_StairCase.dBarSpacing = op_StairCase.maxSp;
                    op_StairCase.mBarDia = UnitSystems.ConvertLength(12, LengthUnits.mm, LengthUnits.mm, op_StairCase.inSys, op_StairCase.outSys);
                    op_StairCase.mBarSpacing = op_StairCase.maxSp;
                    op_StairCase.CreepCoeft = oGnrSpec.SC_CreepCoeff;
                    // limitL is converted to m while WcrLimit is kept in mm, so the two limits are
                    // in different units.
                    op_StairCase.limitL = UnitSystems.ConvertLength(oGnrSpec.DC_SpanLmt, (LengthUnits)oGnrUSSpec.SpanLimit, LengthUnits.m);
                    op_StairCase.bf = UnitSystems.ConvertLength(0, LengthUnits.m, LengthUnits.m);
                    op_StairCase.WcrLimit = UnitSystems.ConvertLength(oGnrSpec.SC_normal, (LengthUnits)oGnrUSSpec.Normal, LengthUnits.mm, op_StairCase.inSys, op_StairCase.outSys);

                    //DataTables HERE
                    m_UsableBarDias.AddUsableBarDiasRow(6);
                    // Together with the 6 mm row above, nine diameters from 6 to 32 mm are offered
                    // to the design as usable bars, in ascending order.
                    m_UsableBarDias.AddUsableBarDiasRow(8);
                    m_UsableBarDias.AddUsableBarDiasRow(10);
                    m_UsableBarDias.AddUsableBarDiasRow(12);
                    m_UsableBarDias.AddUsableBarDiasRow(16);
                    m_UsableBarDias.AddUsableBarDiasRow(20);
                    m_UsableBarDias.AddUsableBarDiasRow(25);
                    m_UsableBarDias.AddUsableBarDiasRow(28);
                    m_UsableBarDias.AddUsableBarDiasRow(32);

                    // Each row pairs a design quantity name with the clause text that is reported
                    // for it.
                    m_CodeRefs.AddCodeRefsRow("fck", "Cl: 5.2 of IS 13920");
                    m_CodeRefs.AddCodeRefsRow("fy", "Cl: 5.3 of IS 13920");
                    m_CodeRefs.AddCodeRefsRow("DeflectionChecks", "Cl: 42 &23.2.1 of IS 456");
                    m_CodeRefs.AddCodeRefsRow("gc", "Cl 36.4.1 of IS 456-2000");
                    m_CodeRefs.AddCodeRefsRow("Ec", "Cl 6.2.3.1 of IS 456-2000");
                    m_CodeRefs.AddCodeRefsRow("Es", "Cl 5.6.3 of IS 456-2000");
                    m_CodeRefs.AddCodeRefsRow("gs", "Cl.36.4.1 of IS 456-2000");
                    m_CodeRefs.AddCodeRefsRow("Min TensionSteel", "Cl: 6.2.1b of IS 13920");
                    m_CodeRefs.AddCodeRefsRow("CreepCoeff", "Cl: 6.2.5.1 of IS 456");
                    m_CodeRefs.AddCodeRefsRow("Span/d ratiolmt", "Cl: 23.2(a) of IS 456");
                    m_CodeRefs.AddCodeRefsRow("Max Ten&Com Steel", "Cl: 6.2.2  of IS 13920");
                    // The design object holds these DataTables by reference, so rows the design
                    // adds are visible both through the locals and through the op_StairCase
                    // properties.
                    op_StairCase.CodeRefs = m_CodeRefs;
                    op_StairCase.SevereBeamForces = m_SevereCases;
                    op_StairCase.MemberID = drStairCase.ID;
                    op_StairCase.BeamDeflection = m_Deflection;
                    op_StairCase.tblSteelMain = m_DataTableSteel;
                    op_StairCase.tSteelTies = m_DataTblSteelTies;
                    op_StairCase.FlightGeometry = m_Flight;
                    op_StairCase.StepsGeometry = m_Step;
                    op_StairCase.IsDuctileDesign = true;
                    // The floor count is the number of FD rows less one, so an empty FD table
                    // gives -1.
                    op_StairCase.NrOfFloors = ProESTMDI.ME.dsbuildingDBase.FD.Rows.Count - 1;
                    op_StairCase.IsExtJoint = true;
                    op_StairCase.IsDeformedSteel = true;
                    op_StairCase.UsableBarDias = m_UsableBarDias;
                    op_StairCase.SCaseDistBars = m_SD_Bars;
                    op_StairCase.SCaseMainBars = m_SM_Bars;
                    op_StairCase.WriteToFile = true;
                    op_StairCase.Result = true;
                    double VC = 0;
                    double AXL = 0;
                    // DT and BRV both start at 8 mm and are passed by ref. The values used for the
                    // bar profile below are whatever the design call leaves in them.
                    UnitSystems.Length DT = UnitSystems.ConvertLength(8, LengthUnits.mm, LengthUnits.mm, op_StairCase.inSys, op_StairCase.outSys);
                    UnitSystems.Length BRV = UnitSystems.ConvertLength(8, LengthUnits.mm, LengthUnits.mm, op_StairCase.inSys, op_StairCase.outSys);
                    bool Flag = false;

                    // This call produces the bar rows. Main bar coordinates go into the table
                    // shared with op_StairCase.SCaseMainBars, which the block drawing below reads
                    // by narration.
                    RCDesigner.RCDesign.DesignStairCaseHTML(ref op_StairCase, ref m_SM_Bars, ref m_SD_Bars, ref DT, ref AXL, ref BRV, ref VC, ref Flag);
                    // The four narrations are the bar groups drawn into the bars block, in this
                    // order. Rows whose Narration matches none of them are not drawn.
                    op_StairCase.ObjectNames = new string[4] { "Bottom Main Crank", "End Landing Crank", "Start Landing Crank", "StartLandingBotm" };
                    // When IsIntial is true, a new writer replaces the passed one for this flight,
                    // Initialization is called, and the same flight ends by writing the DXF file.
                    // Otherwise the caller's writer is used and no file is written here.
                    if (IsIntial == true)
                    {
                        aecDXF = new ProESTPlus.AECDXFWriter();
                        ProESTPlus.AECDXFWriter.Initialization();
                    }
                    // The step and flight geometry tables filled by the design are kept for
                    // building the solid block.
                    RCDesigner.MyTables.StepsGeometryDataTable stepsGeometry = op_StairCase.StepsGeometry;
                    RCDesigner.MyTables.FlightGeometryDataTable flightGeometry = op_StairCase.FlightGeometry;

                    double[] x1 = null;//Contour Profiles of Bent Type Drawings
                    double[] y1 = null;//Contour Profiles of Bent Type Drawings
                    // DT and BRV are divided by 1000 to get metres, matching the bar coordinates.
                    // Only x1 from the profile is used in the extrusion below.
                    ProfileCooordinates(DT.value / 1000, BRV.value / 1000, ref x1, ref y1, 12);
                    ///Create Blocks if does not exists
                    string b1;
                    if (IsFlight2 == false)
                    {
                        b1 = "StairCaseF1Bars";
                    }
                    else
                    {
                        b1 = "StairCaseF2Bars";
                    }
                    string ExtrusionType = "MBExtrude";
                    // The block is defined only when its name is not yet registered. The first
                    // flight of each kind therefore sets the bar geometry, and every later
                    // reference with the same name reuses it.
                    if (!ProESTPlus.AECDXFWriter.DXFBlocks.Contains(b1))
                    {
                        List<double[]> vtxMainBar = null;
                        RCDesigner.MyTables.SCaseMainBarsRow[] drMainBarFlight = null;
                        // The name is registered before BeginBlock, and the faces and polylines
                        // written until EndBlock go to the Blocks section stream.
                        ProESTPlus.AECDXFWriter.DXFBlocks.Add(b1, "StairCase");
                        ProESTPlus.AECDXFWriter.BeginBlock(b1);
                        List<double> rcBarMainNodesFlight = null;
                        List<List<double>> ptPathsAngledBars = null;
                        bool IsClosedPath = false;
                        for (int K = 0; K < op_StairCase.ObjectNames.Length; K++)
                        {
                            // Rows are filtered by narration and sorted by ID, so the path follows
                            // the bar point by point. The filter puts the narration inside single
                            // quotes, which suits the four fixed names.
                            drMainBarFlight = (RCDesigner.MyTables.SCaseMainBarsRow[])op_StairCase.SCaseMainBars.Select("Narration='" + op_StairCase.ObjectNames[K] + "'", "ID Asc");
                            vtxMainBar = new List<double[]>();
                            rcBarMainNodesFlight = new List<double>();
                            // Each row adds one vertex to the polyline list and adds its X, Y and
                            // Z to the flat node array used for the extrusion.
                            foreach (RCDesigner.MyTables.SCaseMainBarsRow drbarMain in drMainBarFlight)
                            {
                                vtxMainBar.Add(new double[3] { drbarMain.X, drbarMain.Y, drbarMain.Z });
                                rcBarMainNodesFlight.Add(drbarMain.X);
                                rcBarMainNodesFlight.Add(drbarMain.Y);
                                rcBarMainNodesFlight.Add(drbarMain.Z);
                            }
                            double[] profileCentroid = new double[3];
                            double[] pathNodes = rcBarMainNodesFlight.ToArray();
                            // The profile is swept along the path about a zero centroid. The
                            // result is a list of vertex rings, each a flat X, Y, Z list, which
                            // the loop below joins ring to ring.
                            ptPathsAngledBars = MathFunctions.ExturdeAlongthePathin3D(ref pathNodes, x1, profileCentroid, IsClosedPath);
                            double[] tempTriangleVertices = null;
                            double[] normal = null;
                            double[] p1 = null;
                            double[] p2 = null;
                            foreach (List<double> verts in ptPathsAngledBars)
                            {
                                // For an open path the last ring has no successor, so it is
                                // skipped. For a closed path the last ring joins back to the
                                // first.
                                if (ptPathsAngledBars.IndexOf(verts) == (ptPathsAngledBars.Count - 1) && IsClosedPath == false)
                                {
                                    continue;
                                }
                                List<double>  verNext;
                                if (ptPathsAngledBars.IndexOf(verts) == (ptPathsAngledBars.Count - 1) && IsClosedPath == true)
                                {
                                    verNext = ptPathsAngledBars[0];// //Connecting Last Rectangle Path to First Rectangle.. in case of Closed Path
                                }
                                else
                                {
                                    // IndexOf finds the current ring by reference, so the next
                                    // ring is simply the following entry in the list.
                                    verNext = ptPathsAngledBars[ptPathsAngledBars.IndexOf(verts) + 1];
                                }
                                // If the next ring holds fewer values, indexing throws and this
                                // catch drops the remaining faces for this ring pair. The other
                                // pairs are still written.
                                try
                                {
                                    // Each step takes two consecutive vertices of this ring and
                                    // the same two vertices of the next ring to write one
                                    // four-cornered face. A ring of 39 values (13 points) gives m
                                    // from 0 to 33, which makes 12 faces.
                                    for (int m = 0; m < verts.Count - 5; m += 3)
                                    {
                                        tempTriangleVertices = new double[3] { verts[m], verts[m + 1], verts[m + 2] };
                                        normal = new double[3] { verts[m + 3], verts[m + 4], verts[m + 5] };
                                        p1 = new double[3] { verNext[m + 3], verNext[m + 4], verNext[m + 5] };
                                        p2 = new double[3] { verNext[m], verNext[m + 1], verNext[m + 2] };
                                        // The corners are passed as this ring's first point, its
                                        // second point, the next ring's second point and then the
                                        // next ring's first point, which walks round the quad.
                                        ProESTPlus.AECDXFWriter.WriteDXF_3DFace(ProESTPlus.AECDXFWriter.StreamWriterInit(ProESTPlus.AECDXFWriter.Section.Blocks), tempTriangleVertices, normal, p1, p2, LayerName, "141");
                                    }
                                }
                                catch
                                {
                                }
                            }
                            // After its faces, the bar's own path is also written into the block
                            // as a polyline with the Poly3D flag.
                            ProESTPlus.AECDXFWriter.WriteDXF_2DPolyline(ProESTPlus.AECDXFWriter.StreamWriterInit(ProESTPlus.AECDXFWriter.Section.Blocks), LayerName, vtxMainBar, ProESTPlus.AECDXFWriter.PolylineFlag.Poly3D);
                        }
                        // The block is closed only after all four narrations have been written
                        // into it.
                        ProESTPlus.AECDXFWriter.EndBlock();
                    }
                    ///Place Rebars Blocks Refrences
                    op_StairCase.RotationAngle = angle;
                    // The rotation and the axis along which bars are spread both depend on the
                    // rounded angle. At 90 and 270 degrees the bars are spread along X; in every
                    // other case they are spread along Y.
                    if (angle == 0)
                    {
                        if (IsFlight2 == false)
                        {
                            // The loop runs while i is below WaistWidth divided by the spacing in
                            // metres, so it places the ceiling of that ratio. A 1.25 m waist at
                            // 200 mm spacing gives 6.25, so i runs from 0 to 6 and seven bars are
                            // placed; a 1.1 m waist gives 5.5 and six bars.
                            for (int i = 0; i < op_StairCase.WaistWidth.value / (op_StairCase.mBarSpacing.value / 1000); i++)
                            {
                                // Bars start one cover in from one edge of the waist and step by
                                // the spacing across Y, with X and the level LF taken from the
                                // flight line's start. With a 25 mm cover and a 1.25 m waist, the
                                // first bar sits 0.6 m below the line and the seventh, at 200 mm
                                // spacing, 0.6 m above it.
                                ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(b1, new double[3] { drStairCase.LINERow.StartPoint[0], (drStairCase.LINERow.StartPoint[1] + (op_StairCase.dc.value / 1000) - (op_StairCase.WaistWidth.value / 2) + (i * op_StairCase.mBarSpacing.value / 1000)), drStairCase.LF }, 270, 1, 1, 1, LayerName);
                            }
                        }
                        else
                        {
                            // At 0 degrees both flights use the same placement and rotation; they
                            // differ only in which block b1 names.
                            for (int i = 0; i < op_StairCase.WaistWidth.value / (op_StairCase.mBarSpacing.value / 1000); i++)
                            {
                                ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(b1, new double[3] { drStairCase.LINERow.StartPoint[0], (drStairCase.LINERow.StartPoint[1] + (op_StairCase.dc.value / 1000) - (op_StairCase.WaistWidth.value / 2) + (i * op_StairCase.mBarSpacing.value / 1000)), drStairCase.LF }, 270, 1, 1, 1, LayerName);
                            }
                        }
                    }
                    else if (angle == 180)
                    {
                        if (IsFlight2 == false)
                        {
                            for (int i = 0; i < op_StairCase.WaistWidth.value / (op_StairCase.mBarSpacing.value / 1000); i++)
                            {
                                // At 180 degrees the references are rotated by 90 and still step
                                // along Y from the line's start.
                                ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(b1, new double[3] { drStairCase.LINERow.StartPoint[0], (drStairCase.LINERow.StartPoint[1] + (op_StairCase.dc.value / 1000) - (op_StairCase.WaistWidth.value / 2) + (i * op_StairCase.mBarSpacing.value / 1000)), drStairCase.LF }, 90, 1, 1, 1, LayerName);
                            }
                        }
                        else
                        {
                            for (int i = 0; i < op_StairCase.WaistWidth.value / (op_StairCase.mBarSpacing.value / 1000); i++)
                            {
                                // At 180 degrees both flights are rotated by 90, as the solid
                                // is. Every other case except 90 degrees uses 270.
                                ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(b1, new double[3] { drStairCase.LINERow.StartPoint[0], (drStairCase.LINERow.StartPoint[1] + (op_StairCase.dc.value / 1000) - (op_StairCase.WaistWidth.value / 2) + (i * op_StairCase.mBarSpacing.value / 1000)), drStairCase.LF }, 90, 1, 1, 1, LayerName);
                            }
                        }
                    }
                    else if (angle == 90)
                    {
                        // At 90 degrees the two flights take different rotations, 180 for the
                        // first and 0 for the second.
                        if (IsFlight2 == false)
                        {
                            for (int i = 0; i < op_StairCase.WaistWidth.value / (op_StairCase.mBarSpacing.value / 1000); i++)
                            {
                                // Here the cover, half-waist and spacing offsets move X, while Y
                                // and the level stay at the line's start.
                                ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(b1, new double[3] { drStairCase.LINERow.StartPoint[0] + (op_StairCase.dc.value / 1000) - (op_StairCase.WaistWidth.value / 2) + (i * op_StairCase.mBarSpacing.value / 1000), drStairCase.LINERow.StartPoint[1], drStairCase.LF }, 180, 1, 1, 1, LayerName);
                            }
                        }
                        else
                        {
                            for (int i = 0; i < op_StairCase.WaistWidth.value / (op_StairCase.mBarSpacing.value / 1000); i++)
                            {
                                ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(b1, new double[3] { drStairCase.LINERow.StartPoint[0] + (op_StairCase.dc.value / 1000) - (op_StairCase.WaistWidth.value / 2) + (i * op_StairCase.mBarSpacing.value / 1000), drStairCase.LINERow.StartPoint[1], drStairCase.LF }, 0, 1, 1, 1, LayerName);
                            }
                        }
                    }
                    else if (angle == 270)
                    {
                        if (IsFlight2 == false)
                        {
                            for (int i = 0; i < op_StairCase.WaistWidth.value / (op_StairCase.mBarSpacing.value / 1000); i++)
                            {
                                // At 270 degrees both flights use rotation 270 with the same X
                                // offsets as at 90 degrees.
                                ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(b1, new double[3] { drStairCase.LINERow.StartPoint[0] + (op_StairCase.dc.value / 1000) - (op_StairCase.WaistWidth.value / 2) + (i * op_StairCase.mBarSpacing.value / 1000), drStairCase.LINERow.StartPoint[1], drStairCase.LF }, 270, 1, 1, 1, LayerName);
                            }
                        }
                        else
                        {
                            for (int i = 0; i < op_StairCase.WaistWidth.value / (op_StairCase.mBarSpacing.value / 1000); i++)
                            {
                                ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(b1, new double[3] { drStairCase.LINERow.StartPoint[0] + (op_StairCase.dc.value / 1000) - (op_StairCase.WaistWidth.value / 2) + (i * op_StairCase.mBarSpacing.value / 1000), drStairCase.LINERow.StartPoint[1], drStairCase.LF }, 270, 1, 1, 1, LayerName);
                            }
                        }
                    }
                    else
                    {
                        if (IsFlight2 == false)
                        {
                            for (int i = 0; i < op_StairCase.WaistWidth.value / (op_StairCase.mBarSpacing.value / 1000); i++)
                            {
                                // Any other rounded angle is placed exactly as at 0 degrees, from
                                // the line's start point.
                                ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(b1, new double[3] { drStairCase.LINERow.StartPoint[0], (drStairCase.LINERow.StartPoint[1] + (op_StairCase.dc.value / 1000) - (op_StairCase.WaistWidth.value / 2) + (i * op_StairCase.mBarSpacing.value / 1000)), drStairCase.LF }, 270, 1, 1, 1, LayerName);
                            }
                        }
                        else
                        {
                            for (int i = 0; i < op_StairCase.WaistWidth.value / (op_StairCase.mBarSpacing.value / 1000); i++)
                            {
                                ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(b1, new double[3] { drStairCase.LINERow.StartPoint[0], (drStairCase.LINERow.StartPoint[1] + (op_StairCase.dc.value / 1000) - (op_StairCase.WaistWidth.value / 2) + (i * op_StairCase.mBarSpacing.value / 1000)), drStairCase.LF }, 270, 1, 1, 1, LayerName);
                            }
                        }
                    }
                    ///Create the Solid Staircase for Confirmation
                    string b2;
                    if (IsFlight2 == false)
                    {
                        b2 = "StaircaseSolid_F1";
                    }
                    else
                    {
                        b2 = "StaircaseSolid_F2";
                    }
                    // As with the bars block, the solid is defined once per name. StaircaseSolid
                    // writes it from the design's step and flight geometry and passes "143" where
                    // the bar faces used "141".
                    if (!ProESTPlus.AECDXFWriter.DXFBlocks.Contains(b2))
                    {
                        ProESTPlus.AECDXFWriter.DXFBlocks.Add(b2, "StairCase");
                        ProESTPlus.AECDXFWriter.BeginBlock(b2);
                        StaircaseSolid(aecDXF, op_StairCase, stepsGeometry, flightGeometry, LayerName, "143", IsFlight2);
                        ProESTPlus.AECDXFWriter.EndBlock();
                    }
                    // The solid is placed once per flight. Its rotation follows the rounded angle:
                    // 270 at 0 degrees, 90 at 180 degrees, and 0 for every other angle.
                    if (angle == 0)
                    {
                        if (IsFlight2 == false)
                        {
                            ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(b2, new double[3] { drStairCase.LINERow.StartPoint[0], drStairCase.LINERow.StartPoint[1], drStairCase.LF }, 270, 1, 1, 1, LayerName);
                        }
                        else
                        {
                            ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(b2, new double[3] { drStairCase.LINERow.StartPoint[0], drStairCase.LINERow.StartPoint[1], drStairCase.LF }, 270, 1, 1, 1, LayerName);
                        }
                    }
                    else if (angle == 180)
                    {
                        if (IsFlight2 == false)
                        {
                            ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(b2, new double[3] { drStairCase.LINERow.StartPoint[0], drStairCase.LINERow.StartPoint[1], drStairCase.LF }, 90, 1, 1, 1, LayerName);
                        }
                        else
                        {
                            ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(b2, new double[3] { drStairCase.LINERow.StartPoint[0], drStairCase.LINERow.StartPoint[1], drStairCase.LF }, 90, 1, 1, 1, LayerName);
                        }
                    }
                    else if (angle == 90)
                    {
                        // At 90 degrees the insertion point takes X from the line's end point and
                        // Y from its start point. At 270 degrees it takes X from the start point
                        // and Y from the end point.
                        if (IsFlight2 == false)
                        {
                            ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(b2, new double[3] { drStairCase.LINERow.EndPoint[0], drStairCase.LINERow.StartPoint[1], drStairCase.LF }, 0, 1, 1, 1, LayerName);
                        }
                        else
                        {
                            ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(b2, new double[3] { drStairCase.LINERow.EndPoint[0], drStairCase.LINERow.StartPoint[1], drStairCase.LF }, 0, 1, 1, 1, LayerName);
                        }
                    }
                    else if (angle == 270)
                    {
                        if (IsFlight2 == false)
                        {
                            ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(b2, new double[3] { drStairCase.LINERow.StartPoint[0], drStairCase.LINERow.EndPoint[1], drStairCase.LF }, 0, 1, 1, 1, LayerName);
                        }
                        else
                        {
                            ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(b2, new double[3] { drStairCase.LINERow.StartPoint[0], drStairCase.LINERow.EndPoint[1], drStairCase.LF }, 0, 1, 1, 1, LayerName);
                        }
                    }
                    else
                    {
                        // For any other angle, the first flight's solid is placed at the line's
                        // end point and the second flight's at its start point, both unrotated.
                        if (IsFlight2 == false)
                        {
                            ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(b2, new double[3] { drStairCase.LINERow.EndPoint[0], drStairCase.LINERow.EndPoint[1], drStairCase.LF }, 0, 1, 1, 1, LayerName);
                        }
                        else
                        {
                            ProESTPlus.AECDXFWriter.WriteDXF_BlockRefrence(b2, new double[3] { drStairCase.LINERow.StartPoint[0], drStairCase.LINERow.StartPoint[1], drStairCase.LF }, 0, 1, 1, 1, LayerName);
                        }
                    }
                    // The folder path is checked again before writing. The file name is appended
                    // directly, so the returned folder string must end with a separator for the
                    // file to land inside it.
                    HTMLUtil.BBSFilesFolderPath = ProESTMDI.DirctoryChecking(HTMLUtil.BBSFilesFolderPath);
                    if (IsIntial == true)
                    {
                        // Because this runs inside the flight loop, with IsIntial true the file is
                        // written at the end of each flight with whatever the writer holds at that
                        // point.
                        aecDXF.WriteDXF(HTMLUtil.BBSFilesFolderPath + "AEC3DReBar_DXF_Staircases" + ".dxf");
                    }
                }
            }
            catch { throw; }
        }



    }

}
