using System;

namespace ColorIndex
{
    /// <summary>
    /// The AutoCAD Color Index (ACI) as RGB.
    /// </summary>
    public class ACIDialogBox
    {
        private static readonly int[][] Standard =
        {
            new[] { 0, 0, 0 },       // 0 ByBlock
            new[] { 255, 0, 0 },     // 1 red
            new[] { 255, 255, 0 },   // 2 yellow
            new[] { 0, 255, 0 },     // 3 green
            new[] { 0, 255, 255 },   // 4 cyan
            new[] { 0, 0, 255 },     // 5 blue
            new[] { 255, 0, 255 },   // 6 magenta
            new[] { 255, 255, 255 }, // 7 white
            new[] { 128, 128, 128 }, // 8
            new[] { 192, 192, 192 }  // 9
        };
        private static readonly int[] Greys = { 51, 80, 105, 130, 190, 255 };
        private static readonly int[] Values = { 255, 189, 129, 104, 79 };

        /// <summary>
        /// { red, green, blue } of a colour index 0-256. 1-9 are the standard colours; 10-249
        /// run through 24 hues 15 degrees apart, ten shades each (five brightnesses, each full and
        /// pale); 250-255 are greys; 256 (ByLayer) is white.
        /// </summary>
        public static int[] GetRGBFromACI(int aci)
        {
            if (aci < 0 || aci > 256)
                throw new ArgumentOutOfRangeException("aci");
            if (aci < 10)
                return (int[])Standard[aci].Clone();
            if (aci >= 250 && aci <= 255)
                return new[] { Greys[aci - 250], Greys[aci - 250], Greys[aci - 250] };
            if (aci == 256)
                return new[] { 255, 255, 255 };

            double hue = (aci / 10 - 1) * 15.0;
            int shade = aci % 10;
            double value = Values[shade / 2];
            double low = shade % 2 == 1 ? value * 2 / 3 : 0;
            double[] rgb = new double[3];
            // Hue sector: the channel that leads is at value, the one that trails at low, the
            // third moves between them.
            int sector = (int)(hue / 60);
            double f = hue / 60 - sector;
            double rise = low + (value - low) * f, fall = value - (value - low) * f;
            switch (sector)
            {
                case 0: rgb = new[] { value, rise, low }; break;
                case 1: rgb = new[] { fall, value, low }; break;
                case 2: rgb = new[] { low, value, rise }; break;
                case 3: rgb = new[] { low, fall, value }; break;
                case 4: rgb = new[] { rise, low, value }; break;
                default: rgb = new[] { value, low, fall }; break;
            }
            return new[] { (int)rgb[0], (int)rgb[1], (int)rgb[2] };
        }
    }
}
