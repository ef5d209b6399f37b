/*
 * Designs one reinforced concrete column by gathering the member, specification, unit, general
 * settings and force rows passed in into an RCDesignProperties object, then handing it to
 * RCDesign.ColumnDesign13920, whose results come back through the ref parameters. Bar sizes come
 * from the design-forces row when both its main and tie texts split into two or more parts;
 * otherwise they come from the column specification. The output folder is kept in
 * HTMLUtil.BBSFilesFolderPath, filled from the save path on first use and reused afterwards. When
 * IsWrite is set and the design succeeds, the user may open an HTML file in that folder named from
 * the member ID.
 */
using System;
using System.Data;
using System.Web.Services;
using System.Windows.Forms;
using GARDENIA;
using Microsoft.VisualBasic;
using RCDesigner;
using static RCDesigner.MyTables;
using LengthUnits = GARDENIA.UnitSystems.LengthUnits;
using ForceUnits = GARDENIA.UnitSystems.ForceUnits;
using NumberUnits = GARDENIA.UnitSystems.NumberUnits;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {

        #region ColPropDesign

        /// <summary>
        /// Invokes Column Design
        /// </summary>
        public static void ColumnDesign(DBOptions.ColumnSpecRow drColSpec, BuildingDBase.ColumnMemberRow drColMem, BuildingDBase.COLDesignForcesRow drColDesg, DBOptions.UnitSysColumnSpecRow drUnitCol, DBOptions.UnitSysGeneralSpecsRow drUnitGen, DBOptions.GeneralSpecsRow drGenSpecs, DBOptions.GeneralRow drGen, System.Data.DataTable table, bool IsWrite, ref string str, ref tSteelTiesDataTable MidTies, ref string ConfiningHoops, ref object Rebars, ref object RebarCoords)
        {
            double MaxR;
            double spacing, center;
            int Main;
            string[] arr1;
            string[] arr2;
            double Lmax, Lmin, maxofMm;
            // The folder is derived only while the shared path is empty, so later calls keep
            // whatever folder the first call set.
            if (HTMLUtil.BBSFilesFolderPath == "")
            {
                // The folder is cut after the last backslash (or slash) of the save path, so it
                // keeps the trailing separator. A path with neither gives an empty folder, because
                // -1 + 1 is 0.
                ProESTMDI.ME.SaveFolderPath = ProESTMDI.ME.SavePath.Substring(0, ProESTMDI.ME.SavePath.LastIndexOfAny(new char[] { '\\', '/' }) + 1);
                // The "BBS Files\" subfolder is appended with its own trailing backslash, so file
                // names can be joined straight onto it.
                HTMLUtil.BBSFilesFolderPath = ProESTMDI.ME.SaveFolderPath + "BBS Files\\";
            }
            // These defaults are overwritten by one of the two branches below.
            MaxR = 0;
            spacing = 0;
            center = 0;
            Main = 0;
            // Check for User specified Main Reinforcement
            arr1 = drColDesg.MainRf.Split('#');
            // User Specified Main Reinforcement
            arr2 = drColDesg.TieRf.Split('@');
            // Both texts must split, or the specification values are used instead. Example: MainRf
            // "4#16" gives Main 4 and MaxR 16, and TieRf "#8@150" gives spacing 8 (after the "#"
            // is removed) and center 150. Parts after the second separator are ignored.
            // Non-numeric parts make double.Parse or int.Parse throw here, before the try below,
            // so the exception reaches the caller.
            if (arr1.Length > 1 && arr2.Length > 1)
            {
                // A conversion from mm to mm leaves the number unchanged; .value takes the plain
                // double out of the returned unit value.
                MaxR = UnitSystems.ConvertLength(double.Parse(arr1[1]), (LengthUnits)(LengthUnits.mm), (LengthUnits)(LengthUnits.mm)).value;
                Main = int.Parse(arr1[0]);
                spacing = UnitSystems.ConvertLength(double.Parse(arr2[0].Replace("#", "")), (LengthUnits)(LengthUnits.mm), (LengthUnits)(LengthUnits.mm)).value;
                center = UnitSystems.ConvertLength(double.Parse(arr2[1]), (LengthUnits)(LengthUnits.mm), (LengthUnits)(LengthUnits.mm)).value;
            }
            else
            {
                // Specification values are stored in the user's chosen units, so they are
                // converted to mm using the unit codes from drUnitCol.
                MaxR = UnitSystems.ConvertLength(drColSpec.LsMnDia, (LengthUnits)drUnitCol.L_MinDia, (LengthUnits)(LengthUnits.mm)).value;
                Main = drColSpec.LsMnBarsPl;
                spacing = UnitSystems.ConvertLength(drColSpec.LtMnDia, (LengthUnits)drUnitCol.L_MinDiaMaxof, (LengthUnits)(LengthUnits.mm)).value;
                // Here center is a multiple of the main bar diameter, e.g. MaxR 16 mm with a
                // multiplier of 6 gives 96.
                center = MaxR * drColSpec.MpSmMbartied;

            }

            Lmax = drColMem.CS1;
            Lmin = drColMem.CS2;

            // Despite its name, maxofMm holds the smaller of the two section sizes. For example,
            // CS1 300 and CS2 450 give 300, which becomes Sv below.
            maxofMm = Lmax < Lmin ? Lmax : Lmin;
            // The design runs only once the imported member carries a concrete and a steel grade.
            if (drColMem.MID != "" && drColMem.GOSMain != "")
            {
                RCDesignProperties colProps = new RCDesignProperties();
                colProps.HtmlFileName = drColMem.CMID.ToString();
                // Establish Input & Output System of Columns
                colProps.outputFilePath = HTMLUtil.BBSFilesFolderPath.ToString();
                colProps.inSys = UnitSystems.DefineSystemSI();
                colProps.outSys = UnitSystems.DefineSystemSI();
                // Retrieve Materials Information
                colProps.fck = UnitSystems.ConvertStress(Convert.ToDouble(drColMem.MID.ToString().Replace("M", "")), (ForceUnits)(ForceUnits.N), (LengthUnits)(LengthUnits.mm), (ForceUnits)(ForceUnits.N), (LengthUnits)(LengthUnits.mm));
                // The steel grade text loses its "Fe", so "Fe415" gives fy 415 N/mm².
                colProps.fy = UnitSystems.ConvertStress(Convert.ToDouble(drColMem.GOSMain.ToString().Replace("Fe", "")), (ForceUnits)(ForceUnits.N), (LengthUnits)(LengthUnits.mm), (ForceUnits)(ForceUnits.N), (LengthUnits)(LengthUnits.mm));
                // Ec is the configured factor times the square root of fck, e.g. 5000 × √25 =
                // 25000 N/mm².
                colProps.Ec = UnitSystems.ConvertStress(Convert.ToDouble(drGen.YMConcrete) * Math.Sqrt(colProps.fck.value), (ForceUnits)(ForceUnits.N), (LengthUnits)(LengthUnits.mm), (ForceUnits)(ForceUnits.N), (LengthUnits)(LengthUnits.mm));
                colProps.Es = UnitSystems.ConvertStress(Convert.ToDouble(drGen.YM), (ForceUnits)(ForceUnits.N), (LengthUnits)(LengthUnits.mm), (ForceUnits)(ForceUnits.N), (LengthUnits)(LengthUnits.mm));
                colProps.BeamTy = RCDesign.BeamType.SimplySupported;
                colProps.gs = drGen.MSFS;
                colProps.gc = drGen.MSFC;
                colProps.gl = drGen.DeadLoad;
                colProps.dc = UnitSystems.ConvertLength(drColMem.C, (LengthUnits)(LengthUnits.mm), (LengthUnits)(LengthUnits.mm));
                colProps.minSp = UnitSystems.ConvertLength(drGen.MxAgg, (LengthUnits)drUnitGen.MaxSizeAgg, (LengthUnits)(LengthUnits.mm));
                colProps.maxSp = UnitSystems.ConvertLength(drColSpec.LsMxSpcing, (LengthUnits)drUnitCol.L_MaxSpacing, (LengthUnits)(LengthUnits.mm));
                colProps.bDia = UnitSystems.ConvertLength(MaxR, (LengthUnits)(LengthUnits.mm), (LengthUnits)(LengthUnits.mm));
                // Elongation is fixed at 15 percent rather than read from the settings.
                colProps.elong = UnitSystems.ConvertPercentage(15.00, (NumberUnits)(NumberUnits.pct), (NumberUnits)(NumberUnits.pct));
                colProps.ptMax = UnitSystems.ConvertPercentage(drColSpec.LsMxSteel, (NumberUnits)(NumberUnits.pct), (NumberUnits)(NumberUnits.pct));
                colProps.ptMin = UnitSystems.ConvertPercentage(drColSpec.LsMnSteel, (NumberUnits)(NumberUnits.pct), (NumberUnits)(NumberUnits.pct));
                colProps.wc = UnitSystems.ConvertWeight(drGen.Density, (ForceUnits)(ForceUnits.kN), (LengthUnits)(LengthUnits.m), (ForceUnits)(ForceUnits.kN), (LengthUnits)(LengthUnits.m), colProps.inSys, colProps.outSys);
                // Steel unit weight is fixed at 78.5 kN/m³, while concrete weight comes from
                // drGen.Density.
                colProps.ws = UnitSystems.ConvertWeight(78.5, (ForceUnits)(ForceUnits.kN), (LengthUnits)(LengthUnits.m), (ForceUnits)(ForceUnits.kN), (LengthUnits)(LengthUnits.m), colProps.inSys, colProps.outSys);
                colProps.fys = UnitSystems.ConvertStress(Convert.ToDouble(drColMem.GOSSec.ToString().Replace("Fe", "")), (ForceUnits)(ForceUnits.N), (LengthUnits)(LengthUnits.mm), (ForceUnits)(ForceUnits.N), (LengthUnits)(LengthUnits.mm), colProps.inSys, colProps.outSys);
                // The tie bar: the user's (TieRf) or the specification's least tie diameter.
                colProps.s_bar = UnitSystems.ConvertLength(spacing, (LengthUnits)(LengthUnits.mm), (LengthUnits)(LengthUnits.mm), colProps.inSys, colProps.outSys);
                colProps.Sv = UnitSystems.ConvertLength(maxofMm, (LengthUnits)(LengthUnits.mm), (LengthUnits)(LengthUnits.mm), colProps.inSys, colProps.outSys);
                // The minimum tie spacing is fixed at 75 mm.
                colProps.minSv = UnitSystems.ConvertLength(75, (LengthUnits)(LengthUnits.mm), (LengthUnits)(LengthUnits.mm), colProps.inSys, colProps.outSys);
                colProps.CreepCoeft = drGenSpecs.SC_CreepCoeff;
                // The span limit is converted to metres, unlike the other lengths here, which are
                // in mm.
                colProps.limitL = UnitSystems.ConvertLength(drGenSpecs.DC_SpanLmt, (LengthUnits)drUnitGen.SpanLimit, (LengthUnits)(LengthUnits.m));
                colProps.bf = UnitSystems.ConvertLength(0, (LengthUnits)(LengthUnits.m), (LengthUnits)(LengthUnits.m));
                colProps.WcrLimit = UnitSystems.ConvertLength(drGenSpecs.SC_normal, (LengthUnits)drUnitGen.Normal, (LengthUnits)(LengthUnits.mm), colProps.inSys, colProps.outSys);
                colProps.Dx = UnitSystems.ConvertLength(drColMem.CS1, (LengthUnits)(LengthUnits.mm), (LengthUnits)(LengthUnits.mm));
                colProps.Dz = UnitSystems.ConvertLength(drColMem.CS2, (LengthUnits)(LengthUnits.mm), (LengthUnits)(LengthUnits.mm));
                colProps.L = UnitSystems.ConvertLength(drColMem.L, (LengthUnits)(LengthUnits.mm), (LengthUnits)(LengthUnits.mm));
                ColumnsDataTable SevereColumnForces = new ColumnsDataTable();
                // Each row of the incoming table is copied by column name into the typed force
                // table. A missing column, or a DBNull that cannot be converted, throws before the
                // design is attempted.
                for (int i = 0; i < table.Rows.Count; i++)
                {
                    SevereColumnForces.AddColumnsRow(
                        Convert.ToInt32(table.Rows[i]["MID"]),
                        table.Rows[i]["LoadCase"].ToString(),
                        Convert.ToInt32(table.Rows[i]["Load"]),
                        Convert.ToInt32(table.Rows[i]["JT"]),
                        Convert.ToDouble(table.Rows[i]["FX"]),
                        Convert.ToDouble(table.Rows[i]["FY"]),
                        Convert.ToDouble(table.Rows[i]["FZ"]),
                        Convert.ToDouble(table.Rows[i]["MX"]),
                        Convert.ToDouble(table.Rows[i]["MY"]),
                        Convert.ToDouble(table.Rows[i]["MZ"]));
                }
                // Accepting changes marks the copied rows as unchanged, so the table is passed on
                // as a plain snapshot.
                SevereColumnForces.AcceptChanges();

                // Each pair links a label to a clause text, and the pairs go to the design with
                // colProps.CodeRefs.
                CodeRefsDataTable CodeRefs = new CodeRefsDataTable();
                CodeRefs.AddCodeRefsRow("fck", "Cl: 5.2 of IS 13920");
                CodeRefs.AddCodeRefsRow("fy", "Cl: 5.3 of IS 13920");
                CodeRefs.AddCodeRefsRow("Least Dim", "Cl: 7.1.2 of IS 13920");
                CodeRefs.AddCodeRefsRow("Max/Min DimLmt", "Cl: 7.1.3 of IS 13920");
                CodeRefs.AddCodeRefsRow("Max hoopspacing", "Cl: 7.3.3 of IS 13920");
                CodeRefs.AddCodeRefsRow("Critical length", "Cl: 7.4.1 of IS 13920");
                CodeRefs.AddCodeRefsRow("Special hoops", "Cl: 7.4.6 of IS 13920");
                CodeRefs.AddCodeRefsRow("CreepCoeff", "Cl: 6.2.5.1 of IS 456");
                CodeRefs.AddCodeRefsRow("Span/d ratiolmt", "Cl: 23.2(a) of IS 456");

                // These result members start null; the design's outputs come back through the ref
                // arguments passed below.
                colProps.RebarCoords = null;
                colProps.ReBars = null;
                colProps.SevereColumnForces = SevereColumnForces;
                colProps.CodeRefs = CodeRefs;
                colProps.ConfiningHoops = null;
                colProps.MemberID = drColMem.CMID;
                colProps.FoYmin = 60;
                // A new empty tie table is supplied on every call, so ties from an earlier design
                // are not carried over.
                colProps.tSteelTies = new tSteelTiesDataTable();
                colProps.WriteToFile = IsWrite;
                try
                {
                    // ref colProps lets the design replace the properties object, and HtmlFileName
                    // is read from it afterwards.
                    RCDesign.ColumnDesign13920(ref colProps, ref Rebars, ref RebarCoords, ref str, ref MidTies, ref ConfiningHoops);
                    // MidTies is set from colProps.tSteelTies after the call, replacing whatever
                    // the design wrote through its own MidTies reference.
                    MidTies = colProps.tSteelTies;

                }
                catch (Exception ex)
                {
                    // A failed design is told to the user, and no file is offered as created.
                    PEWizard.wMsgBox(ex.Message);
                    // Returning here skips the open-file prompt, since no design output is offered
                    // after a failure.
                    return;
                }
                // The opened path is the shared folder plus "COLUMN ", the member ID and a fixed
                // suffix; it is handed to Process.Start only after the user answers Yes.
                if (IsWrite)
                    if (PEWizard.cMsgBox("Column Design File Created!" + Environment.NewLine + " Do you want to open?") == DialogResult.Yes)
                        System.Diagnostics.Process.Start(HTMLUtil.BBSFilesFolderPath + "COLUMN " + colProps.HtmlFileName + " DESIGN IS 13920.html");
            }
            else
            {
                // This message is shown when the member row lacks a concrete grade or a main steel
                // grade, and no design is run.
                PEWizard.wMsgBox("Recently Exported STAAD data is not Imported!");
            }
        }

        #endregion

    }

}
