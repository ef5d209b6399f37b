using System;
using System.Collections.Generic;
using System.IO;
using System.Text.RegularExpressions;
using GardeniaBeam.ReBarV831;
using Xunit;
using static GARDENIA.UnitSystems;

namespace MelnoNix.Tests
{
    public class EngineeringTests
    {
        private const double Down = 3 * Math.PI / 2;

        /// <summary>Runs the report writer into a file and gives back what it wrote.</summary>
        private static string Report(Action write)
        {
            string path = Path.GetTempFileName();
            HTMLUtil.swBBS = new StreamWriter(path);
            try { write(); }
            finally { HTMLUtil.swBBS.Close(); }
            return File.ReadAllText(path);
        }

        private static double Row(string html, string caption)
        {
            Match m = Regex.Match(html, "<td[^>]*>" + Regex.Escape(caption) + "</td>(?:<td[^>]*>[^<]*</td>){3}<td[^>]*>([-0-9.E]+)</td>");
            Assert.True(m.Success, caption + " not in the report");
            return double.Parse(m.Groups[1].Value, System.Globalization.CultureInfo.InvariantCulture);
        }

        [Fact]
        public void SimplySupportedBeamWithUniformAndPointLoadMatchesStatics()
        {
            // 6 m span, 10 kN/m over the whole span and 20 kN at 2 m from the left support.
            var loads = new List<LoadorForce>
            {
                new LoadorForce(10, 0, 6, LoadorForce.Nature.Load, LoadorForce.LoadingPattern.UniformLoad, Down, LoadorForce.Variation.None, .5),
                new LoadorForce(20, 2, 0, LoadorForce.Nature.Load, LoadorForce.LoadingPattern.PointLoad, Down, LoadorForce.Variation.None, .5)
            };
            double r1 = 0, r2 = 0;
            string html = Report(() => RebarBeamAnalysis.BeamAnalysis(6, 230, 450, 25000, loads,
                RebarBeamAnalysis.Support.Pinned, RebarBeamAnalysis.Support.Pinned, ref r1, ref r2));

            Assert.Equal(30 + 20 * 4 / 6.0, r1, 2);
            Assert.Equal(30 + 20 * 2 / 6.0, r2, 2);
            // Shear is zero at x = 43.33/10 = 4.33 > 2: M = R1 x - w x^2/2 - 20 (x - 2) = 71.39 kNm.
            double x = (r1 - 20) / 10;
            Assert.Equal(r1 * x - 10 * x * x / 2 - 20 * (x - 2), Row(html, "Max Sagging Moment"), 0);
        }

        [Fact]
        public void LoadStartingBetweenGridPointsIsAppliedToItsEnd()
        {
            // 10 kN/m from 0.05 to 3.95 m on a 4 m span: 19.5 x 2 - 10 x 1.95^2 / 2 = 19.99 kNm.
            var loads = new List<LoadorForce>
            {
                new LoadorForce(10, 0.05, 3.9, LoadorForce.Nature.Load, LoadorForce.LoadingPattern.UniformLoad, Down, LoadorForce.Variation.None, .5)
            };
            double r1 = 0, r2 = 0;
            string html = Report(() => RebarBeamAnalysis.BeamAnalysis(4, 230, 450, 25000, loads,
                RebarBeamAnalysis.Support.Pinned, RebarBeamAnalysis.Support.Pinned, ref r1, ref r2));
            Assert.Equal(19.99, Row(html, "Max Sagging Moment"), 1);
        }

        [Fact]
        public void CantileverFixedAtTheRightTakesTheWholeLoadThere()
        {
            // 3 m cantilever, free at the left and fixed at the right, 10 kN/m over the whole span.
            var loads = new List<LoadorForce>
            {
                new LoadorForce(10, 0, 3, LoadorForce.Nature.Load, LoadorForce.LoadingPattern.UniformLoad, Down, LoadorForce.Variation.None, .5)
            };
            double r1 = 0, r2 = 0;
            Report(() => RebarBeamAnalysis.BeamAnalysis(3, 230, 450, 25000, loads,
                RebarBeamAnalysis.Support.Free, RebarBeamAnalysis.Support.Fixed, ref r1, ref r2));

            Assert.Equal(0, r1, 2);
            Assert.Equal(30, r2, 2);
        }

        [Fact]
        public void TriangularLoadAwayFromTheLeftSupportMatchesStatics()
        {
            // 6 m span, a load rising from 0 at 3 m to 12 kN/m at 6 m: 18 kN at 5 m, so R1 = 3 kN.
            var loads = new List<LoadorForce>
            {
                new LoadorForce(12, 3, 3, LoadorForce.Nature.Load, LoadorForce.LoadingPattern.TriangularLoad, Down, LoadorForce.Variation.Increasing, 1)
            };
            double r1 = 0, r2 = 0;
            string html = Report(() => RebarBeamAnalysis.BeamAnalysis(6, 230, 450, 25000, loads,
                RebarBeamAnalysis.Support.Pinned, RebarBeamAnalysis.Support.Pinned, ref r1, ref r2));

            // Shear is zero where 2 u^2 = 3 (u past 3 m): M = 3 (3 + u) - 2 u^3 / 3 = 11.45 kNm.
            double u = Math.Sqrt(1.5);
            Assert.Equal(3 * (3 + u) - 2 * u * u * u / 3, Row(html, "Max Sagging Moment"), 0);
        }

        [Fact]
        public void WindPressureTakesTheTerrainFactorForHeightAndCategory()
        {
            using (new ProESTMDI())
            using (var wind = new WindLoad())
            {
                Length l = new Length(), b = new Length(), h = new Length();
                l.value = 20; b.value = 10; h.value = 75;
                Velocity vb = new Velocity(); vb.value = 44;
                Stress pd = default(Stress);
                string html = Report(() => pd = wind.DesignWindPressure(l, b, h, vb, 3, 1, 1, 1, 0.9, 1));

                // Category 3 at 75 m lies halfway between 1.12 (50 m) and 1.20 (100 m).
                Assert.Equal(1.16, Row(html, "Terrain Factor"), 9);
                Assert.Equal(51.04, Row(html, "Design Wind Speed"), 9);
                // 0.6 x 51.04^2 = 1563 N/m2 -> 1.56 kN/m2, times kd 0.9.
                Assert.Equal(1.4, pd.value, 9);
                // Beyond the table the last factor holds; category 1 at 600 m gives 1.40.
                Assert.Equal(1.40, wind.TerrainFactor(l, new Length { value = 600 }, 1), 9);
            }
        }

        [Fact]
        public void AreaAveragingFactorFallsFromOneAt10To08At100SquareMetres()
        {
            using (new ProESTMDI())
            using (var wind = new WindLoad())
            {
                double ka20 = 0, ka50 = 0;
                Report(() => { ka20 = wind.AreaAveragingFactor(20); ka50 = wind.AreaAveragingFactor(50); });
                // IS 875 (3) Table 4: 1.0 at 10 m2, 0.9 at 25 m2, 0.8 at 100 m2, linear between.
                Assert.Equal(1 - 0.1 * 10 / 15, ka20, 9);
                Assert.Equal(0.9 - 0.1 * 25 / 75, ka50, 9);
            }
        }
            /// <summary>HTMLUtil's file writer is reached from within the program or a derived class.</summary>
        private class Html : HTMLUtil
        {
            public static void Write(string name)
            {
                HTMLFileOpenToWriteForDesigns(name, FCBSType.WindLoad);
                WriteHTMLRow("Basic Wind Speed", "", "Vb", "44", "m/s", "Fig 1");
                HTMLFileClose();
            }
        }

        [Fact]
        public void DesignReportIsWrittenBesideTheProjectWithoutMessages()
        {
            var asked = new List<string>();
            var answer = PEWizard.Show;
            PEWizard.Show = (text, caption, buttons, icon) => { asked.Add(text); return System.Windows.Forms.DialogResult.OK; };
            string dir = Path.Combine(Path.GetTempPath(), "melnonix_project");
            try
            {
                using (new ProESTMDI())
                {
                    ProESTMDI.ME.SavePath = dir + "\\House.3rb";
                    Html.Write("Wind");
                }
            }
            finally { PEWizard.Show = answer; }

            Assert.Empty(asked);
            string html = File.ReadAllText(Path.Combine(dir, "BBS Files", "Wind.html"));
            Assert.StartsWith("<!DOCTYPE html", html);
            Assert.Contains("Wind Pressure Calculations", html);
            Assert.Contains(">Basic Wind Speed</td>", html);
        }
    }
}
