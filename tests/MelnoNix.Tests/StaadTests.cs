using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using GARDENIA;
using Xunit;

namespace MelnoNix.Tests
{
    /// <summary>STAAD Pro exchange: a two-storey frame written to .std, and an .anl report read back.</summary>
    public class StaadTests : IDisposable
    {
        private readonly string dir = Path.Combine(Path.GetTempPath(), "staad" + Guid.NewGuid().ToString("N"));
        private readonly string savedPath = ProESTMDI.strApplicationPath;
        private readonly ProESTMDI form;
        // The column design's load combinations read the wind and seismic options from the rows
        // PublicClass took from the first main window of the run (static fields): set there too.
        private readonly DataRow[] combinationOptions;
        private readonly object[] shown;

        public StaadTests()
        {
            Directory.CreateDirectory(dir);
            ProESTMDI.strApplicationPath = dir + Path.DirectorySeparatorChar;
            form = new ProESTMDI();
            combinationOptions = new[] { "drWind", "drEarthQuake" }.Select(f => (DataRow)typeof(ProESTMDI).Assembly
                .GetType("MelnoNix.PublicClass").GetField(f, BindingFlags.Static | BindingFlags.NonPublic).GetValue(null)).ToArray();
            shown = combinationOptions.Select(r => r["Visiable"]).ToArray();
            foreach (DataRow r in combinationOptions)
                r["Visiable"] = false;
            form.dsbuildingDBase = Frame();
        }

        public void Dispose()
        {
            for (int i = 0; i < combinationOptions.Length; i++)
                combinationOptions[i]["Visiable"] = shown[i];
            form.Dispose();
            ProESTMDI.strApplicationPath = savedPath;
            Directory.Delete(dir, true);
        }

        /// <summary>A new row with every plain column filled (0, "", false), keys and parent links left to the caller.</summary>
        private static T Row<T>(DataTable table) where T : DataRow
        {
            T row = (T)table.NewRow();
            var links = table.ParentRelations.Cast<DataRelation>().SelectMany(r => r.ChildColumns).ToList();
            foreach (DataColumn c in table.Columns)
                if (!c.AutoIncrement && !links.Contains(c) && !c.DataType.IsArray && row.IsNull(c))
                    row[c] = c.DataType == typeof(string) ? "" : c.DataType == typeof(bool) ? (object)false : Convert.ChangeType(0, c.DataType);
            return row;
        }

        /// <summary>Two 0.3 m square columns 5 m apart, two floors of 3 m, a 230 x 450 beam on each floor.</summary>
        private static BuildingDBase Frame()
        {
            var db = new BuildingDBase();
            var plines = new[] { 0.0, 5.0 }.Select((x, i) =>
            {
                var p = Row<BuildingDBase.PLINERow>(db.PLINE);
                p.ID = i + 1; p.Cat = "Column";
                p.Vtx = string.Format("{0};-0.15;{1};-0.15;{1};0.15;{0};0.15;", x - 0.15, x + 0.15);
                db.PLINE.Rows.Add(p);
                return p;
            }).ToArray();
            for (int f = 1; f <= 2; f++)
            {
                var fd = Row<BuildingDBase.FDRow>(db.FD);
                fd.ID = f; fd.FN = "Floor " + f; fd.CLF = fd.SLF = 3 * (f - 1); fd.CLT = fd.SLT = fd.BLT = 3 * f;
                db.FD.Rows.Add(fd);
                foreach (var p in plines)
                {
                    var col = Row<BuildingDBase.COLRow>(db.COL);
                    col.FDRow = fd; col.PLINERow = p; col.ID = db.COL.Rows.Count + 1;
                    col.CN = "C" + p.ID; col.Shape = "Rectangle"; col.L = 0.3; col.B = 0.3; col.LF = 3 * (f - 1); col.LT = 3 * f; col.ACT = true;
                    db.COL.Rows.Add(col);
                }
                var line = Row<BuildingDBase.LINERow>(db.LINE);
                line.ID = f; line.Cat = "Beam"; line.StartPoint = new double[] { 0, 0, 3 * f }; line.EndPoint = new double[] { 5, 0, 3 * f };
                db.LINE.Rows.Add(line);
                var beam = Row<BuildingDBase.BEAMRow>(db.BEAM);
                beam.FDRow = fd; beam.ID = f; beam.Tbl = "Line"; beam.RID = f; beam.BN = "B" + f; beam.B = 0.23; beam.D = 0.45; beam.LF = 3 * f - 0.45; beam.LT = 3 * f; beam.L = 5; beam.ACT = true;
                db.BEAM.Rows.Add(beam);
            }
            return db;
        }

        /// <summary>The open project written to dir/Frame.std, without wind or seismic loads.</summary>
        internal static string Export(string dir)
        {
            ProESTMDI.ME.dsReBarOptions.Windk1[0].Visiable = false;
            ProESTMDI.ME.dsReBarOptions.EarthQuakeDetails[0].Visiable = false;
            string std = Path.Combine(dir, "Frame.std");
            var SI = UnitSystems.DefineSystemSI();
            bool ok;
            using (var rnm = new ReadNodesMembers())
                ok = rnm.WriteSTAADFile(std, "CONCRETE", "21718.5", "0.17", "24", "1E-05", "0.05", "415", "415", "20",
                    SI, UnitSystems.LengthUnits.mm, UnitSystems.ForceUnits.N, SI, UnitSystems.LengthUnits.m, UnitSystems.ForceUnits.kN,
                    SI, UnitSystems.LengthUnits.mm, UnitSystems.ForceUnits.N, SI, UnitSystems.LengthUnits.mm, UnitSystems.ForceUnits.N,
                    SI, UnitSystems.LengthUnits.mm, UnitSystems.ForceUnits.N, null, "2", true, true, true, false);
            Assert.True(ok);
            return File.ReadAllText(std);
        }

        /// <summary>The exported project's analysis (results: the .anl's lines, with the grades M25 / Fe415) imported.</summary>
        internal static void Import(string dir, IEnumerable<string> results)
        {
            string anl = Path.Combine(dir, "Frame.anl");
            File.WriteAllLines(anl, new[] { "   60. FYMAIN 415000 ALL", "   61. FC 25000 ALL" }.Concat(results).Concat(new[] { "   93. FINISH" }));
            using (var rdr = new ReadDesignedResults())
                Assert.True(rdr.ReadData(anl, true, true, true));
        }

        /// <summary>
        /// The frame exported, analysed and imported; then the menu items clicked on the first
        /// floor, message boxes answered (No to "open?"). Returns the rows of the schedule
        /// "BBS Files/[schedule].html".
        /// </summary>
        private List<string[]> DesignAndSchedule(string schedule, string[] results, params string[] items)
        {
            Export(dir);
            Import(dir, results);
            form.SavePath = Path.Combine(dir, "Frame.3rb");
            ProESTMDI.LoadReBarTypesData();
            Program.objACAD = new Autodesk.AutoCAD.Interop.AcadApplication();
            Program.CurrentFloor = "1";
            var show = PEWizard.Show;
            PEWizard.Show = (text, caption, buttons, icon) => buttons == MessageBoxButtons.OK ? DialogResult.OK : DialogResult.No;
            try
            {
                foreach (string item in items)
                    MainMenu.Click(form, item);
            }
            finally
            {
                PEWizard.Show = show;
            }
            return DetailingTests.Rows(File.ReadAllText(Path.Combine(dir, "BBS Files", schedule + ".html")));
        }

        [Fact]
        public void BeamDesignedOnTheImportedEnvelopeIsScheduledWithItsBarsAndStirrups()
        {
            // 80 kN and 60 kN m hogging at the supports, 45 kN m sagging at mid span.
            var rows = DesignAndSchedule("Beam Scheduling", new[]
            {
                "   91. PRINT FORCE ENVELOPE NSECTION 2 LIST 5001 TO 5002",
                "  MEMBER FORCE ENVELOPE",
                " MEMB       DIST     FY    LD      MZ    LD",
                "   5001 MAX  0.000  80.00    5   10.00    5",
                "        MIN  0.000  10.00    5  -60.00    5",
                "        MAX  2.500  10.00    5   45.00    5",
                "        MIN  2.500 -10.00    5    0.00    5",
                "        MAX  5.000 -10.00    5   10.00    5",
                "        MIN  5.000 -80.00    5  -60.00    5",
            }, "Design > Beams", "BBS > Beams > Current Floor");
            // 230 x 450, d = 450 - 25 - 12 / 2 = 419 (IS 456 G-1.1 b): 60 kN m needs 428 mm2, four
            // bars of 12 (452) over the top; 45 kN m needs 315 mm2, three of 12 (339) below. Each
            // section of the envelope is a section of the detailing.
            var beam = form.dsbuildingDBase.BEAM.FindByID(1);
            Assert.Equal(new[] { "0 4#12 3#12", "2500 4#12 3#12", "5000 4#12 3#12" }, beam.GetBeamFinalDetailingRows().Select(r => r.Sec + " " + r.TR + " " + r.BR));
            // The end stirrups over twice the effective depth from either end: 838 mm.
            var shear = beam.GetBeamMemberRows().Single().GetBeamShearDesignResultsRows().Single();
            Assert.Equal(new object[] { "2L#8@300", 838.0, "2L#8@300", 4162.0 }, new object[] { shear.SSPrvd, shear.SResultAt, shear.ESPrvd, shear.EResultAt });
            Assert.Equal(new[] { "Top Double Crank", "Bottom Straight", "Crank", "2L#8@300 Tie" }, rows.Select(r => r[3]));
            // 12 mm at 0.89 kg/m: 4 top bars of 6.07 m = 21.609 kg, 3 bottom bars of 5.06 m =
            // 13.510 kg.
            Assert.Equal(new[] { "12", "4", "21.609" }, rows[0].Skip(4).Take(3));
            Assert.Equal(new[] { "12", "3", "13.510" }, rows[1].Skip(4).Take(3));
            // 80 kN less the concrete's share leaves some 35 kN for two legs of 8 mm, about 440 mm
            // apart: the beam options' most, 300, governs. The schedule counts 838 / 300 = 3, + 1
            // in each end zone and 3324 / 300 = 11, + 1 between them: 20 of 1.22 m at 0.39 kg/m
            // = 9.516 kg.
            Assert.Equal(new[] { "8", "20", "9.516" }, rows[3].Skip(4).Take(3));
        }

        [Fact]
        public void DesignedColumnIsScheduledAndDrawnWithItsBarsAndTies()
        {
            // C1 of the first floor: 1.5 (DL + LL) gives 900 kN and 45 kN m.
            var rows = DesignAndSchedule("Column Scheduling", new[]
            {
                "   90. PRINT MEMBER FORCES GLOBAL LIST 1001 TO 1004",
                "  MEMBER END FORCES    STRUCTURE TYPE = SPACE",
                " MEMBER  LOAD  JT     FX      FY      FZ      MX      MY      MZ",
                "   1001    1     3     2.00  400.00    1.00    0.00    0.00   20.00",
                "                 1    -2.00 -400.00   -1.00    0.00    0.00  -20.00",
                "           4     3     1.00  200.00    1.00    0.00    0.00   10.00",
                "                 1    -1.00 -200.00   -1.00    0.00    0.00  -10.00",
            }, "Design > Columns...", "BBS > Columns > Current Floor", "Detailing > 3D Detailing > Columns > Current Floor");
            // 16 bars of 12 on 300 x 300 (M25 / Fe415); ties of two legs of the column options'
            // least tie diameter, 5 mm, at 187 mm.
            Assert.Equal(new[] { "MainBar: 16#12", "12", "16", "42.720" }, rows[0].Skip(3).Take(4));
            // 3000 / 187 = 16, + 1 = 17 ties, each 0.96 m round the section at 0.15 kg/m.
            Assert.Equal(new[] { "Ties: #5@187", "5", "17", "2.448" }, rows[1].Skip(3).Take(4));
            // The 3D rebar takes the same bars and ties.
            var c1 = form.dsbuildingDBase.COL.FindByID(1);
            Assert.Equal(new[] { 16, 0.012 }, new[] { c1.GetBarsRows().Single().Nr, c1.GetBarsRows().Single().Dia });
            Assert.Equal(new[] { 0.005, 0.187 }, new[] { c1.GetTiesRows().Single().Dia, c1.GetTiesRows().Single().Sp });
        }

        [Fact]
        public void TwoStoreyFrameIsWrittenToStd()
        {
            string std = Export(dir);
            string Part(string from, string to) => std.Substring(std.IndexOf(from), std.IndexOf(to) - std.IndexOf(from));

            // joints: x, height, -y; two at each of the three levels
            var joints = Regex.Matches(Part("JOINT COORDINATES", "MEMBER INCIDENCES"), @"(?m)^(\d+) (\S+) (\S+) (\S+); ").Cast<Match>()
                .ToDictionary(m => m.Groups[1].Value, m => new[] { double.Parse(m.Groups[2].Value), double.Parse(m.Groups[3].Value) });
            Assert.Equal(6, joints.Count);
            Assert.Equal(new[] { 0.0, 0, 3, 3, 6, 6 }, joints.Values.Select(j => j[1]).OrderBy(z => z));

            // members: four columns from 1001, two beams from 5001 joining the columns' heads
            var members = Regex.Matches(Part("MEMBER INCIDENCES", "DEFINE MATERIAL"), @"(?m)^(\d+) (\d+) (\d+); ").Cast<Match>()
                .ToDictionary(m => int.Parse(m.Groups[1].Value), m => new[] { joints[m.Groups[2].Value], joints[m.Groups[3].Value] });
            Assert.Equal(new[] { 1001, 1002, 1003, 1004, 5001, 5002 }, members.Keys.OrderBy(k => k));
            Assert.All(members.Where(m => m.Key < 5000), m => Assert.Equal(3, Math.Abs(m.Value[0][1] - m.Value[1][1])));
            Assert.Equal(new[] { 3.0, 6.0 }, members.Where(m => m.Key > 5000).Select(m => m.Value[0][1]).OrderBy(z => z));
            Assert.Equal(new[] { 5.0, 5.0 }, members.Where(m => m.Key > 5000).Select(m => Math.Abs(m.Value[0][0] - m.Value[1][0])));

            // materials converted to kN and m (the density as a weight), sections, supports
            Assert.Contains("E 21718500" + Environment.NewLine, std);
            Assert.Contains("Density 24" + Environment.NewLine, std);
            Assert.Contains("1001 To 1004 PRIS YD 0.3000 ZD 0.3000", std);
            Assert.Contains("5001 To 5002 PRIS YD 0.4500 ZD 0.2300", std);
            var feet = joints.Where(j => j.Value[1] == 0).Select(j => j.Key).ToArray();
            Assert.Matches(@"SUPPORTS\s+" + feet[0] + " " + feet[1] + @" FIXED", std);

            // loads: self weight of all members, slab and live loads, their combinations; design in kN/m^2
            Assert.Matches(@"LOAD 1 LOADTYPE Dead Title SWt\s+SELFWEIGHT Y -1 LIST 1001 TO 1004 5001 TO 5002", std);
            Assert.Contains("LOADTYPE Dead Title Slab Weight", std);
            Assert.Contains("LOADTYPE LIVE Title LIVE", std);
            Assert.Contains("LOAD COMB", std);
            Assert.Contains("FC 20000", std);
            Assert.Contains("PRINT FORCE ENVELOPE NSECTION 2 LIST 5001 TO 5002", std);
            Assert.EndsWith("FINISH" + Environment.NewLine, std);
        }

        [Fact]
        public void AnlResultsAreReadIntoTheForceTables()
        {
            Export(dir);
            string anl = Path.Combine(dir, "Frame.anl");
            File.WriteAllLines(anl, new[]
            {
                "   40. LOAD 5 LOADTYPE DEAD TITLE SWT",
                "   60. FYMAIN 415000 ALL",
                "   61. FC 20000 ALL",
                "   90. PRINT MEMBER FORCES GLOBAL LIST 1001 TO 1004",
                "  MEMBER END FORCES    STRUCTURE TYPE = SPACE",
                "  ALL UNITS ARE -- KN   METE  (GLOBAL )",
                " MEMBER  LOAD  JT     FX      FY      FZ      MX      MY      MZ",
                "   1001    5     3    -0.50  120.25    0.10    0.00    0.20    1.50",
                "                 1     0.50 -110.00   -0.10    0.00    0.10   -1.20",
                "   9999    5     1     1.00    1.00    1.00    1.00    1.00    1.00",
                "   91. PRINT FORCE ENVELOPE NSECTION 2 LIST 5001 TO 5002",
                "  MEMBER FORCE ENVELOPE",
                " MEMB       DIST     FY    LD      MZ    LD",
                "   5001 MAX  2.500  45.20    5  -30.10    5",
                "        MIN  2.500 -12.00    5  -41.00    5",
                "   92. PRINT SECTION DISPL LIST 5001 TO 5002",
                "  MEMBER SECTION DISPLACEMENTS",
                "  5001    5   0.0000 -0.1000  0.0000   0.0000 -0.5000  0.0000",
                "              0.0000 -0.1000  0.0000",
                "              MAX LOCAL DISP =  0.40000 AT  250.00 LOAD  5  L/DISP= 1250",
                "   93. FINISH",
            });

            BuildingDBase db = form.dsbuildingDBase;
            using (var rdr = new ReadDesignedResults())
            {
                Assert.False(rdr.ReadData(Path.Combine(dir, "missing.anl"), true, true, true));
                Assert.True(rdr.ReadData(anl, true, true, true));
            }

            var clm = db.ClmWrostLoadCases.Cast<BuildingDBase.ClmWrostLoadCasesRow>().ToArray();
            Assert.Equal(2, clm.Length);
            var member = db.ColumnMember.FindByCMID(1001);
            Assert.Equal(new object[] { member.CN, member.FID, "SWT", 5, 120.25, -110.0 },
                new object[] { clm[0].CN, clm[0].FID, clm[0].LoadCase, clm[0].Load, clm[0].FY, clm[1].FY });
            Assert.Equal(1.5, clm[0].MZ);
            // The column design's inputs: the member's design row and section (mm) from the
            // export, the grades from the echoed design commands.
            Assert.Equal(member.CMID, db.COLDesignForces.Single(r => r.CMID == member.CMID).CMID);
            Assert.Equal(new object[] { 300.0, 300.0, 3000.0, "M20", "Fe415", 415.0 },
                new object[] { member.CS1, member.CS2, member.L, member.MID, member.GOSMain, member.GOSSec });

            var env = db.BmWrostLoadCases.Rows.Cast<DataRow>().Select(r => string.Join(" ", r["MID"], r["Type"], r["Distance"], r["FY"], r["LD_FY"], r["MZ"])).ToArray();
            Assert.Equal(new[] { "5001 max 2.5 45.2 5 -30.1", "5001 min 2.5 -12 5 -41" }, env);

            var defl = db.BeamDeflection.Rows.Cast<DataRow>().Select(r => Convert.ToDouble(r["Loc"]) + ":" + Convert.ToDouble(r["DY"])).ToArray();
            Assert.Equal(new[] { "0:-0.1", "2.5:-0.5", "5:-0.1" }, defl);

            // A second import without column forces keeps them and replaces the beam results.
            using (var rdr = new ReadDesignedResults())
                Assert.True(rdr.ReadData(anl, false, true, true));
            Assert.Equal(2, db.ClmWrostLoadCases.Count);
            Assert.Equal(2, db.BmWrostLoadCases.Rows.Count);
            Assert.Equal(3, db.BeamDeflection.Rows.Count);
        }
    }
}
