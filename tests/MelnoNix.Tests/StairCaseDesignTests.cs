using System;
using System.IO;
using System.Windows.Forms;
using Xunit;

namespace MelnoNix.Tests
{
    public class StairCaseDesignTests
    {
        [Fact]
        public void FlightReportHoldsEffectiveDepthAndTheSteelItNeeds()
        {
            // Two flights rising 1.5 m over 3 m, 1 and 1.2 m landings, 200 waist.
            string html = DesignFlights(2, 3, 1, 1.2, 0.2, 1.2);
            // d = 200 - 20 cover - 12 / 2.
            Assert.Contains("=200-20-12/2</td><td style='vertical-align: top;'>D</td><td colspan='2' style='vertical-align: top;'>=</td><td style='vertical-align: top;'>174</td>", html);
            // About 1087 mm2 per m (0.625 % of 1000 x 174): 12 mm bars at 1000 / (1087 / 113) = 104, to 100.
            Assert.Contains("Ast = (pt * B * D) / 100", html);
            Assert.Contains("Spacing Required: #12@100c/c", html);
            // The supporting beam is designed over the span its loads lie on: 1 + 3 + 1.2 + 0.3 = 5.5 m.
            Assert.Contains("Member UnitSystems.Length</td><td style='vertical-align: top;'>L</td><td colspan='2' style='vertical-align: top;'>=</td><td style='vertical-align: top;'>5.5</td>", html);
        }

        // Design > Staircase on the given count of flights, 3 m apart, each rising 1.5 m over the
        // given run between its start and end landings: the supporting beams' report.
        private static string DesignFlights(int count, double run, double startLanding, double endLanding, double waist, double width)
        {
            return StairProject(count, run, startLanding, endLanding, waist, width, (main, flight) => MainMenu.Click(main, "Design > Staircase"), "Stair Case Supporting Beams1.html");
        }

        [Fact]
        public void SupportingBeamReportListsTheThreeLoadsTheBeamIsDesignedFor()
        {
            string html = DesignFlights(1, 3, 1, 1, 0.2, 1.2);
            // The flight's three loads, then the beam's three: its 3.45 kN/m among them.
            Assert.Equal(6, html.Split(new[] { "Load No: " }, StringSplitOptions.None).Length - 1);
            Assert.Contains("<td style='vertical-align: top;'>w</td><td colspan='2' style='vertical-align: top;'>=</td><td style='vertical-align: top;'>3.45</td>", html);
        }

        [Fact]
        public void SupportingBeamAfterTheSlabReportsLoadsCarriesTheFlightsReactionsAndItsOwnLoadOverItsSpan()
        {
            // 1 + 3 + 1 + 0.3 = 5.3 m, as in the whole staircase report, not a beam of no length;
            // the flight's 26.197 kN reactions over the first and last 1.2 m of it and 3.45 kN/m
            // over the rest, not the flight's loads and three copies of its landing load.
            string html = SlabReportSection(AutoCADUtil.SCType.Loads);
            Assert.Contains("Member UnitSystems.Length</td><td style='vertical-align: top;'>L</td><td colspan='2' style='vertical-align: top;'>=</td><td style='vertical-align: top;'>5.3</td>", html);
            Assert.Contains("<td style='vertical-align: top;'>R1</td><td colspan='2' style='vertical-align: top;'>=</td><td style='vertical-align: top;'>36.908</td>", html);
            Assert.Contains("<td style='vertical-align: top;'>R2</td><td colspan='2' style='vertical-align: top;'>=</td><td style='vertical-align: top;'>40.111</td>", html);
        }

        // One section of the slab report of a 3 m flight rising 1.5 m between 1 m landings, 200
        // waist, 1.2 m wide, written by a fresh designer into the report open for it.
        private static string SlabReportSection(AutoCADUtil.SCType section)
        {
            return StairProject(1, 3, 1, 1, 0.2, 1.2, (main, flight) =>
            {
                HTMLUtil.HTMLFileOpenToWriteForDesigns("Slab", HTMLUtil.FCBSType.StairCase);
                new RebarStairCaseDesign().DesignStairCaseSlabHTML(flight, AutoCADUtil.ReportMode.CAD3D, section);
                HTMLUtil.HTMLFileClose();
            }, "Slab.html");
        }

        // A new project in its own folder with the given count of flights on GF, 3 m apart, each
        // rising 1.5 m over the given run between its start and end landings; the job runs on it
        // and its last flight, and the named report of its BBS folder is returned.
        private static string StairProject(int count, double run, double startLanding, double endLanding, double waist, double width, Action<ProESTMDI, BuildingDBase.StairCaseRow> job, string report)
        {
            string dir = Path.Combine(Path.GetTempPath(), "stair" + Guid.NewGuid().ToString("N")) + Path.DirectorySeparatorChar;
            Directory.CreateDirectory(dir);
            var ask = PEWizard.Show;
            PEWizard.Show = (m, c, b, i) => DialogResult.No;
            try
            {
                using (var main = new ProESTMDI())
                {
                    main.SavePath = dir.Replace("/", "\\") + "p.3rb";
                    var db = main.dsbuildingDBase;
                    var fd = db.FD.NewFDRow(); fd.FN = "GF"; db.FD.AddFDRow(fd);
                    BuildingDBase.StairCaseRow flight = null;
                    for (int k = 0; k < count; k++)
                    {
                        var line = db.LINE.NewLINERow();
                        line.SX = 0; line.SY = 3 * k; line.EX = run; line.EY = 3 * k;
                        db.LINE.Rows.Add(line);
                        flight = db.StairCase.NewStairCaseRow();
                        flight.LINERow = line; flight.FDRow = fd;
                        flight.LF = 0; flight.LT = 1.5; flight.LW = startLanding; flight.FW = endLanding;
                        flight.NoOfSteps = 10; flight.R = 0.15; flight.T = 0.3; flight.WSW = width; flight.WST = waist;
                        db.StairCase.Rows.Add(flight);
                    }
                    job(main, flight);
                }
                return File.ReadAllText(dir + "BBS Files/" + report);
            }
            finally
            {
                PEWizard.Show = ask;
                Directory.Delete(dir, true);
            }
        }

        [Fact]
        public void SupportingBeamOverItsSpanDepthLimitHasACreepDeflection()
        {
            // A 6 m run between 1.5 m landings, 300 waist, 1 m wide: the 9.3 m beam is over its
            // span/depth limit, so its deflections are worked out, creep among them. Its elastic
            // deflection is worked out with the concrete's modulus, 25000 N/mm2.
            string html = DesignFlights(1, 6, 1.5, 1.5, 0.3, 1.0);
            Assert.Contains("colspan='2'>24.48 mm occurs at 4.65", html);
            Assert.Contains("Net Deflection acc", html);
            Assert.DoesNotContain("Net Deflection acc</td><td style='vertical-align: top;'>=0-0</td>", html);
        }

        [Fact]
        public void SupportingBeamOverItsConcreteShearStrengthHasTheStirrupSpacingWorkedOutForIt()
        {
            // The 9.3 m beam's Vu 108379 is over tc 0.646 x 250 x 370: stirrups for the 48624
            // left, two 8 mm legs at 0.87 x 250 x 100.5 x 370 / 48624 = 166, not the 450 set first.
            string html = DesignFlights(1, 6, 1.5, 1.5, 0.3, 1.0);
            Assert.Contains("Stirrups Provided</td><td style='vertical-align: top;'>#8@166 mm c/c", html);
        }

        [Fact]
        public void SecondFlightDesignedByTheSameDesignerCarriesOnlyItsOwnLoads()
        {
            using (var main = new ProESTMDI())
            {
                var db = main.dsbuildingDBase;
                var flights = new BuildingDBase.StairCaseRow[2];
                for (int k = 0; k < 2; k++)
                {
                    var line = db.LINE.NewLINERow();
                    line.SX = 0; line.SY = 3 * k; line.EX = 3; line.EY = 3 * k;
                    db.LINE.Rows.Add(line);
                    flights[k] = db.StairCase.NewStairCaseRow();
                    flights[k].LINERow = line;
                    flights[k].LF = 0; flights[k].LT = 1.5; flights[k].LW = 1; flights[k].FW = 1.2;
                    flights[k].NoOfSteps = 10; flights[k].R = 0.15; flights[k].T = 0.3; flights[k].WSW = 1.2; flights[k].WST = 0.15;
                    db.StairCase.Rows.Add(flights[k]);
                }
                var designer = new RebarStairCaseDesign();
                designer.StairCaseDesign(flights[0]);
                designer.StairCaseDesign(flights[1]);
                // Two like flights: the second's moment is the first's, not that of both flights' loads.
                Assert.True(flights[0].MaxBM > 0);
                Assert.Equal(flights[0].MaxBM, flights[1].MaxBM, 6);
            }
        }
    }
}
