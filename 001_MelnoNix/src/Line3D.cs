namespace MelnoNix
{
    /// <summary>
    /// A line of the 3D view between two of its nodes.
    /// </summary>
    public class Line3D
    {
        public Line3D(Node start, Node end)
        {
            Start = start;
            End = end;
        }

        public Node Start { get; set; }

        public Node End { get; set; }
    }
}
