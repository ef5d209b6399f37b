using Autodesk.AutoCAD.Interop;

namespace MelnoNix
{
    /// <summary>
    /// The program's shared drawing state: the AutoCAD application the drawing code works through
    /// (set when the drawing is opened), the two corners of the on-screen window picked by the
    /// user (double[3] each, stored as objects as the selection code passes them), whether those
    /// corners are set, the current floor's ID, and the name shown in the program's messages.
    /// </summary>
    static partial class Program
    {
        public static IAcadApplication objACAD;
        public static object TopLeftPoint;
        public static object BottomRightPoint;
        public static bool isSetOnScreenWinPoints;
        public static string CurrentFloor;
        public static string Version = "MelnoNix";
    }
}
