namespace MelnoNix
{
    public partial class BuildingDBase
    {
        public partial class NodesRow
        {
            /// <summary>
            /// Orders nodes lying on one straight beam along it: by X, and by Y where X is equal (a
            /// beam along Y). ReadNodesMembers sorts a beam's intermediate nodes with its start node
            /// this way, so the start node comes first or last, and splits the beam from the far end.
            /// </summary>
            public static int LengthComparison(NodesRow a, NodesRow b)
            {
                int byX = a.X.CompareTo(b.X);
                return byX != 0 ? byX : a.Y.CompareTo(b.Y);
            }
        }
    }
}
