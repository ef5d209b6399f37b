using System;
using System.Data;

namespace MelnoNix
{
    /// <summary>
    /// Helpers on typed-dataset columns. ReadNodesMembers.GenerateNodes clears the node and member
    /// tables and then restarts their numbering here, so that columns are numbered from 1001,
    /// beams from 5001 and nodes from 1 on every export.
    /// </summary>
    internal class DSFunctions : IDisposable
    {
        /// <summary>
        /// Makes the column an auto-increment column whose next value is Seed, counting by Step.
        /// A DataColumn keeps its counter after its table is cleared and a new seed moves the
        /// counter only in the counting direction, so the seed is set while counting down (first
        /// one above it, then it) and the real step is put back afterwards. A counted column takes
        /// no default value.
        /// </summary>
        public void InitializeIdentityColumn(DataColumn Column, long Seed, long Step)
        {
            Column.DefaultValue = DBNull.Value;
            Column.AutoIncrement = true;
            Column.AutoIncrementStep = -1;
            Column.AutoIncrementSeed = Seed + 1;
            Column.AutoIncrementSeed = Seed;
            Column.AutoIncrementStep = Step;
        }

        public void Dispose()
        {
            GC.SuppressFinalize(this);
        }
    }
}
