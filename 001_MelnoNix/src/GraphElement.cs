namespace MelnoNix
{
    /// <summary>
    /// The kind of building member a 3D view solid stands for.
    /// </summary>
    public enum GraphElement
    {
        Column,
        Beam,
        Slab,
        SlabPit
    }
}
