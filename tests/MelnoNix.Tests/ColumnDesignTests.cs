using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace MelnoNix.Tests
{
    public class ColumnDesignTests
    {
        [Fact]
        public void ColumnUnderLoadAndMomentsGetsSteelWithinTheCodesLimits()
        {
            WithColumn("M25", "Fe415", 400, (main, cm, dir) =>
            {
                MainMenu.Click(main, "Design > Columns...");
                // The floor's design (Design > Columns) keeps the bars of each column.
                Assert.Equal("12#12", main.dsbuildingDBase.ClmAECDesign.Single(r => r.CMID == cm.CMID)["C1"]);
                // The column's own window designs the combinations it marks and writes the report.
                DesignInOwnWindow(cm);
                // IS 13920 / IS 456: 0.8 % to 4 % of 400 x 400; 12 bars of 12 give 1356 mm2 (0.85 %).
                string html = File.ReadAllText(dir + "COLUMN " + cm.CMID + " DESIGN IS 13920.html");
                Assert.Contains("<TD>12-12&Phi;</TD>", html);
                var rho = System.Text.RegularExpressions.Regex.Match(html, @"&rho;\D*([0-9.]+)");
                Assert.InRange(double.Parse(rho.Groups[1].Value, System.Globalization.CultureInfo.InvariantCulture), 0.8, 4.0);
            });
        }

        [Fact]
        public void ColumnReportGivesSteelItsUnitWeightInKNPerCubicMetre()
        {
            WithColumn("M25", "Fe415", 400, (main, cm, dir) =>
            {
                DesignInOwnWindow(cm);
                // Steel weighs 78.5 kN/m3, beside the concrete's 25 in the same unit.
                string html = File.ReadAllText(dir + "COLUMN " + cm.CMID + " DESIGN IS 13920.html");
                Assert.Contains("<TD>Weight of Steel</TD><TD>ws</TD><TD>=</TD><TD>78.50</TD>", html);
            });
        }

        [Fact]
        public void ColumnWhoseDesignFailsIsNotReportedAsWritten()
        {
            // A member imported without its section sizes cannot be designed: the window says so
            // and does not offer a report.
            List<string> shown = WithColumn("M25", "Fe415", 0, (main, cm, dir) => DesignInOwnWindow(cm));
            Assert.Single(shown);
            Assert.DoesNotContain("Created", shown[0]);
        }

        [Fact]
        public void ColumnWithoutItsSteelGradeIsNotDesigned()
        {
            Assert.Equal(new[] { "Recently Exported STAAD data is not Imported!" },
                WithColumn("M25", "", 400, (main, cm, dir) => MainMenu.Click(main, "Design > Columns...")));
        }

        // Runs body on a ground floor holding column C1, 3 m high with 40 cover, of the given
        // grades and square section (mm), its reports going to dir; gives the boxes shown, each
        // answered No.
        private static List<string> WithColumn(string concrete, string steel, double size, Action<ProESTMDI, BuildingDBase.ColumnMemberRow, string> body)
        {
            string dir = Path.Combine(Path.GetTempPath(), "coldesign" + Guid.NewGuid().ToString("N")) + Path.DirectorySeparatorChar;
            Directory.CreateDirectory(dir);
            var ask = PEWizard.Show;
            var shown = new List<string>();
            PEWizard.Show = (m, c, b, i) => { shown.Add(m); return DialogResult.No; };
            try
            {
                using (var main = new ProESTMDI())
                {
                    main.Show();
                    HTMLUtil.BBSFilesFolderPath = dir;
                    var db = main.dsbuildingDBase;
                    var fd = db.FD.NewFDRow(); fd.FN = "GF"; db.FD.AddFDRow(fd);
                    var col = db.COL.AddCOLRow(fd, "C1", 0, 3, 0.16, "", null, 0, 0, 0, 0, "", "Rectangle", "General", "In", "", 0.4, 0.4, 0, 160, 0, false, false, true, 3);
                    var cm = db.ColumnMember.AddColumnMemberRow(null, null, 0, 0, 0, col, concrete, steel, "", size, size, 40, 3000, "C1", fd.ID);
                    cm.GOSSec = 415;
                    var f = db.COLDesignForces.NewCOLDesignForcesRow(); f.CMID = cm.CMID; f.CN = "C1"; f.FID = fd.ID; f.MainRf = ""; f.TieRf = ""; db.COLDesignForces.AddCOLDesignForcesRow(f);
                    db.DL.AddDLRow("1");
                    db.LL.AddLLRow("2");
                    db.EQ.AddEQRow("3", true); db.EQ.AddEQRow("4", false);
                    db.WL.AddWLRow("5", true); db.WL.AddWLRow("6", false);
                    // STAAD forces (kN, kN m) at the two ends: 1.5 (DL + LL) gives 1200 kN and 60 kN m; EQ and WL are small.
                    foreach (int jt in new[] { 1, 2 })
                    {
                        db.ClmWrostLoadCases.AddClmWrostLoadCasesRow(cm, fd.ID, "C1", "DL", 1, jt, 4, 600, 3, 0, 0, 30, false);
                        db.ClmWrostLoadCases.AddClmWrostLoadCasesRow(cm, fd.ID, "C1", "LL", 2, jt, 2, 200, 2, 0, 0, 10, false);
                        for (int load = 3; load <= 6; load++)
                            db.ClmWrostLoadCases.AddClmWrostLoadCasesRow(cm, fd.ID, "C1", "L" + load, load, jt, 1, 10, 1, 0, 0, 2, false);
                    }
                    Program.CurrentFloor = fd.ID.ToString();
                    body(main, cm, dir);
                }
            }
            finally
            {
                PEWizard.Show = ask;
                Directory.Delete(dir, true);
            }
            return shown;
        }

        // Clicks Design in the member's own window.
        private static void DesignInOwnWindow(BuildingDBase.ColumnMemberRow cm)
        {
            using (var w = new ColumnFactoredLoadCombinations(cm.CMID, cm.FID, "C1", 0, 0))
            {
                w.Show();
                Application.DoEvents();
                w.Controls.Find("btnDesign", true).OfType<Button>().Single().PerformClick();
            }
        }
    }
}
