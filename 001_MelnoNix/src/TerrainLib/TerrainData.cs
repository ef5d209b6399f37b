/*
 * Holds the foundation footprints in a DataSet with one typed table of eight columns. The table
 * overrides row creation so each row it makes is a FoundationBoundaryRow, which lets its indexer
 * and AddFoundationBoundaryRow cast rows to that type. The row's properties then read and write
 * cells by column name.
 */
using System;
using System.Data;

namespace TerrainLib
{
    /// <summary>
    /// The terrain library's data: the footprints of the foundations to be excavated.
    /// </summary>
    public class TerrainData : DataSet
    {
        public FoundationBoundaryDataTable FoundationBoundary { get; private set; }

        public TerrainData()
        {
            DataSetName = "TerrainData";
            FoundationBoundary = new FoundationBoundaryDataTable();
            // Adding the table to Tables makes Tables["FoundationBoundary"] and the
            // FoundationBoundary property refer to the same table object.
            Tables.Add(FoundationBoundary);
        }

        /// <summary>
        /// One footprint: its name, the handle of its polyline, the ground level found over it,
        /// the depth dug, the foundation level, the side slope (horizontal run per unit of
        /// depth), the excavated volume and the footprint's area.
        /// </summary>
        public class FoundationBoundaryDataTable : DataTable
        {
            public FoundationBoundaryDataTable() : base("FoundationBoundary")
            {
                Columns.Add("Name", typeof(string));
                Columns.Add("Handle", typeof(string));
                Columns.Add("GroundLevel", typeof(double));
                Columns.Add("Depth", typeof(double));
                Columns.Add("Level", typeof(double));
                Columns.Add("Cut", typeof(double));
                Columns.Add("Volume", typeof(double));
                Columns.Add("Area", typeof(double));
            }

            /// <summary>
            /// An index outside 0 to Rows.Count - 1 throws from Rows; the cast holds because the
            /// overrides below make rows of this type.
            /// </summary>
            public FoundationBoundaryRow this[int index]
            {
                get { return (FoundationBoundaryRow)Rows[index]; }
            }

            public FoundationBoundaryRow AddFoundationBoundaryRow(string Name, string Handle, double GroundLevel, double Depth, double Level, double Cut, double Volume, double Area)
            {
                FoundationBoundaryRow row = (FoundationBoundaryRow)NewRow();
                // The array order must match the column order set in the constructor; for example,
                // the sixth value lands in Cut, not Level.
                row.ItemArray = new object[] { Name, Handle, GroundLevel, Depth, Level, Cut, Volume, Area };
                // NewRow only builds a detached row; until Rows.Add it is not in the table and not
                // counted by the indexer.
                Rows.Add(row);
                return row;
            }

            protected override Type GetRowType() { return typeof(FoundationBoundaryRow); }

            /// <summary>
            /// NewRow goes through this override, so the cast in AddFoundationBoundaryRow gets a
            /// FoundationBoundaryRow.
            /// </summary>
            protected override DataRow NewRowFromBuilder(DataRowBuilder builder) { return new FoundationBoundaryRow(builder); }
        }

        public class FoundationBoundaryRow : DataRow
        {
            internal FoundationBoundaryRow(DataRowBuilder builder) : base(builder) { }

            /// <summary>
            /// Each getter casts the stored object directly, so a cell holding DBNull makes it
            /// throw InvalidCastException.
            /// </summary>
            public string Name { get { return (string)this["Name"]; } set { this["Name"] = value; } }
            public string Handle { get { return (string)this["Handle"]; } set { this["Handle"] = value; } }
            public double GroundLevel { get { return (double)this["GroundLevel"]; } set { this["GroundLevel"] = value; } }
            public double Depth { get { return (double)this["Depth"]; } set { this["Depth"] = value; } }
            public double Level { get { return (double)this["Level"]; } set { this["Level"] = value; } }
            public double Cut { get { return (double)this["Cut"]; } set { this["Cut"] = value; } }
            public double Volume { get { return (double)this["Volume"]; } set { this["Volume"] = value; } }
            public double Area { get { return (double)this["Area"]; } set { this["Area"] = value; } }
        }
    }
}
