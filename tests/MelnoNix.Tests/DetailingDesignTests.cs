using System;
using System.IO;
using System.Text.RegularExpressions;
using Xunit;

namespace MelnoNix.Tests
{
    public class DetailingDesignTests
    {
        /// <summary>HTMLUtil's design helpers are reached from within the program or a derived class.</summary>
        private class Html : HTMLUtil
        {
            public static double K(double fy, double gs, double Ec, double Es, double fck, double gc, double B, double D)
            {
                return Kay(fy, gs, Ec, Es, fck, gc, B, D, false);
            }
        }

        [Fact]
        public void StaircaseDesignRowTakesSelfWeightFromDensityAndMomentAsWL2By8()
        {
            using (new ProESTMDI())
            {
                var db = new BuildingDBase();
                BuildingDBase.LINERow line = db.LINE.NewLINERow();
                line.SX = 0; line.SY = 0; line.EX = 3; line.EY = 0;
                db.LINE.Rows.Add(line);
                BuildingDBase.StairCaseRow flight = db.StairCase.NewStairCaseRow();
                flight.LINERow = line;
                flight.LF = 0; flight.LT = 1.5; flight.LW = 1; flight.FW = 1.2;
                flight.NoOfSteps = 10; flight.R = 0.15; flight.T = 0.3; flight.WSW = 1.2; flight.WST = 0.15;
                db.StairCase.Rows.Add(flight);

                DBOptions.GeneralRow g = ProESTMDI.ME.dsReBarOptions.General[0];
                g.Density = 24; // the concrete's unit weight, apart from its grade (M25)
                new RebarStairCaseDesign().StairCaseDesign(flight);

                DBOptions.StairCaseSpecRow spec = ProESTMDI.ME.dsReBarOptions.StairCaseSpec[0];
                double slope = Math.Atan(1.5 / 3);
                Assert.Equal(0.15 / Math.Cos(slope) * g.Density, flight.Swt, 9);
                Assert.Equal(10 * 0.15 * 0.3 / 2 * g.Density / 3, flight.StepsWt, 9);
                Assert.Equal(5.2, flight.EffSpan, 9);

                double q = Math.Round(flight.Swt + flight.StepsWt + flight.FLoad + flight.LLoad, 3);
                double mu = g.MSFC * q * 5.2 * 5.2 / 8 * 1e6;
                double d = 150 - spec.DC - Convert.ToDouble(spec.MainBarDia) / 2;
                double k = Html.K(g.GrdSteel, g.MSFS, 5000 * Math.Sqrt(g.GrdConc), g.YM, g.GrdConc, g.MSFC, 1000, d);
                Assert.Equal(Math.Sqrt(mu / (k * g.GrdConc * 1000)), flight.EffDReq, 6);
            }
        }

        [Fact]
        public void BarBendingScheduleRowWeighsLengthTimesCountTimesUnitWeight()
        {
            string path = Path.GetTempFileName();
            using (new ProESTMDI())
            {
                HTMLUtil.swBBS = new StreamWriter(path);
                // An L-bar: 1.5 m along, 0.3 m up; ten bars of 12 mm.
                BarBendingScheduleOutputs.BBSFootingBars("F1", "Bottom X", 12, "A", 10, new double[] { 0, 0, 1.5, 0, 1.5, 0.3 }, 1);
                HTMLUtil.swBBS.Close();
            }
            string row = File.ReadAllText(path);
            // 12 mm weighs 0.89 kg/m (d^2/162 rounded), so 1.8 m x 10 bars = 16.02 kg.
            Assert.Matches("<TD>F1</TD><TD>Bottom X</TD><TD style='text-align:right;'>12</TD><TD>A</TD>" +
                           "<TD style='text-align:right;'>10</TD><TD style='text-align:right;'>16.020</TD>", row);
            Assert.Contains("1500; 300;  [Total: 1800]", row);
        }
    }
}
