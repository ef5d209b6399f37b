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
            string dir = Path.Combine(Path.GetTempPath(), "coldesign" + Guid.NewGuid().ToString("N")) + Path.DirectorySeparatorChar;
            Directory.CreateDirectory(dir);
            var ask = PEWizard.Show;
            PEWizard.Show = (m, c, b, i) => DialogResult.No;
            try
            {
                using (var main = new ProESTMDI())
                {
                    main.Show();
                    HTMLUtil.BBSFilesFolderPath = dir;
                    var db = main.dsbuildingDBase;
                    var fd = db.FD.NewFDRow(); fd.FN = "GF"; db.FD.AddFDRow(fd);
                    // A 400 x 400 column 3 m high, M25 / Fe415, 40 cover.
                    var col = db.COL.AddCOLRow(fd, "C1", 0, 3, 0.16, "", null, 0, 0, 0, 0, "", "Rectangle", "General", "In", "", 0.4, 0.4, 0, 160, 0, false, false, true, 3);
                    var cm = db.ColumnMember.AddColumnMemberRow(null, null, 0, 0, 0, col, "M25", "Fe415", "", 400, 400, 40, 3000, "C1", fd.ID);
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
                    MainMenu.Click(main, "Design > Columns...");
                    // The floor's design (Design > Columns) keeps the bars of each column.
                    Assert.Equal("12#12", db.ClmAECDesign.Single(r => r.CMID == cm.CMID)["C1"]);
                    // The column's own window designs the combinations it marks and writes the report.
                    using (var w = new ColumnFactoredLoadCombinations(cm.CMID, fd.ID, "C1", 0, 0))
                    {
                        w.Show();
                        Application.DoEvents();
                        w.Controls.Find("btnDesign", true).OfType<Button>().Single().PerformClick();
                    }
                    // IS 13920 / IS 456: 0.8 % to 4 % of 400 x 400; 12 bars of 12 give 1356 mm2 (0.85 %).
                    string html = File.ReadAllText(dir + "COLUMN " + cm.CMID + " DESIGN IS 13920.html");
                    Assert.Contains("<TD>12-12&Phi;</TD>", html);
                    var rho = System.Text.RegularExpressions.Regex.Match(html, @"&rho;\D*([0-9.]+)");
                    Assert.InRange(double.Parse(rho.Groups[1].Value, System.Globalization.CultureInfo.InvariantCulture), 0.8, 4.0);
                }
            }
            finally
            {
                PEWizard.Show = ask;
                Directory.Delete(dir, true);
            }
        }

        // Designs a column C1 of the given grades and square section (mm) under 1200 kN, by
        // Design > Columns or by its own window; gives the boxes shown, each answered No.
        private static List<string> DesignColumn(string concrete, string steel, double size, bool ownWindow)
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
                    foreach (int jt in new[] { 1, 2 })
                    {
                        db.ClmWrostLoadCases.AddClmWrostLoadCasesRow(cm, fd.ID, "C1", "DL", 1, jt, 4, 600, 3, 0, 0, 30, false);
                        db.ClmWrostLoadCases.AddClmWrostLoadCasesRow(cm, fd.ID, "C1", "LL", 2, jt, 2, 200, 2, 0, 0, 10, false);
                    }
                    Program.CurrentFloor = fd.ID.ToString();
                    if (!ownWindow)
                        MainMenu.Click(main, "Design > Columns...");
                    else
                        using (var w = new ColumnFactoredLoadCombinations(cm.CMID, fd.ID, "C1", 0, 0))
                        {
                            w.Show();
                            Application.DoEvents();
                            w.Controls.Find("btnDesign", true).OfType<Button>().Single().PerformClick();
                        }
                }
            }
            finally
            {
                PEWizard.Show = ask;
                Directory.Delete(dir, true);
            }
            return shown;
        }

        [Fact]
        public void ColumnWhoseDesignFailsIsNotReportedAsWritten()
        {
            // A member imported without its section sizes cannot be designed: the window says so
            // and does not offer a report.
            List<string> shown = DesignColumn("M25", "Fe415", 0, true);
            Assert.Single(shown);
            Assert.DoesNotContain("Created", shown[0]);
        }

        [Fact]
        public void ColumnWithoutItsSteelGradeIsNotDesigned()
        {
            Assert.Equal(new[] { "Recently Exported STAAD data is not Imported!" }, DesignColumn("M25", "", 400, false));
        }
    }
}
