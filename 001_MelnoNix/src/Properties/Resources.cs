using System.Drawing;

namespace MelnoNix.Properties
{
    /// <summary>
    /// The program's images (the 3D view's buttons), embedded from Properties/*.png.
    /// </summary>
    internal static class Resources
    {
        private static Bitmap Load(string name)
        {
            return new Bitmap(typeof(Resources).Assembly.GetManifestResourceStream("MelnoNix.Properties." + name + ".png"));
        }

        internal static Bitmap ThreeDSolid { get { return Load("ThreeDSolid"); } }
        internal static Bitmap ThreeDWireFrame { get { return Load("ThreeDWireFrame"); } }
        internal static Bitmap Refresh { get { return Load("Refresh"); } }
    }
}
