namespace MelnoNix
{
    /// <summary>
    /// State the 3D view shares between its mouse handlers and its painting.
    /// </summary>
    public class View3DProperties
    {
        /// <summary>Set when the view changed while a paint runs: the running paint stops and a new one follows.</summary>
        public bool PaintReinitiated { get; set; }

        /// <summary>Set while the mouse moves over the view with the view active.</summary>
        public bool CalPaint { get; set; }

        /// <summary>The slab (SLAB.ID) whose panels (SlabPits.SID) the view shows.</summary>
        public int SlabID { get; set; }
    }
}
