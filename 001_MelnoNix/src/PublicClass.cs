/*
 * Builds factored load combinations: for each combination it gets a fresh pair of result rows from
 * GetNewRow, adds scaled forces and moments from the dead, live, earthquake and wind rows into
 * them, then commits the table with AcceptChanges. In each loop a row goes to dr when its JT
 * matches a pivot joint, normally the first row's, and to dr1 otherwise. The ShowNoFactors and
 * Show0_9Factors flags and the earthquake and wind Visiable switches from BuildingDBase choose
 * which combinations are built, and IsLoop skips the BindCombinations calls. Negative-direction
 * combinations reuse the positive-direction rows with a minus sign.
 */
using static MelnoNix.BuildingDBase;
using System.Data;

namespace MelnoNix
{
    public partial class PublicClass
    {
        #region "Methods"

        /// <summary>
        /// dr and dr1 arrive by value but go to GetNewRow by reference, so any row GetNewRow
        /// substitutes replaces them only inside this method; the caller's own variables keep the
        /// rows it passed in. Load and JT are by reference, so the caller sees their final values.
        /// Each DataRow array is walked with foreach over ClmWrostLoadCasesRow, which casts every
        /// element: a row of another type throws InvalidCastException and a null array throws
        /// NullReferenceException. An empty array adds nothing to any combination.
        /// </summary>
        public static void GetFactoredLoads(bool ShowNoFactors, bool Show0_9Factors,
            ref double JT,
            DataRow[] drDLs, DataRow[] drLLs,
            DataRow[] drEQsXp, DataRow[] drEQsZp,
            DataRow[] drWLsXp, DataRow[] drWLsZp, 
            ref int Load,
            DataTable dtComb, DataRow drComb,
            ClmWrostLoadCasesRow dr, ClmWrostLoadCasesRow dr1,
            int Member, ClmWrostLoadCasesDataTable dtLoadCase, int FloorID, string ColumnName, bool IsLoop)
        {
            // Built on every call whatever the flags, so one call yields at least one combination
            // and at most 42: this one, 12 each for earthquake and wind with Show0_9Factors on (8
            // with it off), and 17 unfactored ones under ShowNoFactors. The label string, Member,
            // FloorID and ColumnName go to GetNewRow unchanged on each call; only the label
            // differs between combinations.
            GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + LL) * 1.5", Member, FloorID, ColumnName);
            // With IsLoop false each label is also passed to BindCombinations with dtComb and
            // drComb; with IsLoop true only the sums are built. The same test guards every label
            // below, so both paths give identical dr and dr1 values.
            if (!IsLoop)
            {
                // ALL is passed once, ahead of the first real label, and only for this first
                // combination; no later block repeats it.
                BindCombinations(dtComb, drComb, "ALL");
                BindCombinations(dtComb, drComb, "(DL + LL) * 1.5");
            }
            // This first loop is the only one that can inherit a pivot from the caller: JT is
            // tested against 0 before it is overwritten, so a nonzero JT passed in decides which
            // joint lands in dr here, while every later loop starts from the reset value 0.
            foreach (ClmWrostLoadCasesRow r in drDLs)
            {
                // Zero means no pivot chosen yet. With rows at joints 3, 3 and 7, the pivot
                // becomes 3, both joint-3 rows add into dr and the joint-7 row into dr1. A row
                // whose own JT is 0 leaves the pivot unset, so the next row's joint becomes the
                // pivot instead.
                if (JT == 0)
                {
                    // Set once per loop; each later row is compared with this value, not with the
                    // row before it, so the order of rows after the first one does not change
                    // where they go.
                    JT = r.JT;
                }
                // Rows at the pivot add into dr; rows at any other joint, a third or fourth one
                // included, add into dr1. Several rows at one joint are summed, not replaced.
                if (r.JT == JT)
                {
                    // All six components take the same factor: a dead FX of 10 at the pivot raises
                    // dr.FX by 1.5 × 10 = 15. The total builds on whatever dr held when GetNewRow
                    // returned it.
                    dr.FX += r.FX * 1.5;
                    dr.FY += r.FY * 1.5;
                    dr.FZ += r.FZ * 1.5;
                    dr.MX += r.MX * 1.5;
                    dr.MY += r.MY * 1.5;
                    dr.MZ += r.MZ * 1.5;
                    // Stamped on every matching row with the same number, so after the loop dr.JT
                    // names the pivot; if no row matched, dr.JT keeps the value it had.
                    dr.JT = r.JT;
                }
                else
                {
                    // dr1 gathers every non-pivot row: two rows at joint 7 with FX 8 and FX 2
                    // raise dr1.FX by 1.5 × 10 = 15.
                    dr1.FX += r.FX * 1.5;
                    dr1.FY += r.FY * 1.5;
                    dr1.FZ += r.FZ * 1.5;
                    dr1.MX += r.MX * 1.5;
                    dr1.MY += r.MY * 1.5;
                    dr1.MZ += r.MZ * 1.5;
                    // With more than two joints in the array, dr1.JT ends as the joint of the last
                    // non-pivot row, even though dr1 also holds loads from earlier, different
                    // joints.
                    dr1.JT = r.JT;
                }
            }

            // Reset so the live-load loop picks its own pivot from its own first row. Each array
            // thus puts its first-listed joint into dr, so drDLs and drLLs need the same joint
            // first for dr to total one joint.
            JT = 0;
            // Live load takes the same 1.5 as dead load: dead FX 10 and live FX 5 at the pivot
            // finish dr.FX at 15 + 7.5 = 22.5.
            foreach (ClmWrostLoadCasesRow r in drLLs)
            {
                if (JT == 0)
                {
                    JT = r.JT;
                }
                if (r.JT == JT)
                {
                    // Moments follow the rule forces do: a live MZ of 4 at the pivot adds 6 to
                    // dr.MZ.
                    dr.FX += r.FX * 1.5;
                    dr.FY += r.FY * 1.5;
                    dr.FZ += r.FZ * 1.5;
                    dr.MX += r.MX * 1.5;
                    dr.MY += r.MY * 1.5;
                    dr.MZ += r.MZ * 1.5;
                    dr.JT = r.JT;
                }
                else
                {
                    // Live load at the other joint adds into the same dr1 that took dead load
                    // above: dead FX 8 and live FX 2 there give dr1.FX = 12 + 3 = 15.
                    dr1.FX += r.FX * 1.5;
                    dr1.FY += r.FY * 1.5;
                    dr1.FZ += r.FZ * 1.5;
                    dr1.MX += r.MX * 1.5;
                    dr1.MY += r.MY * 1.5;
                    dr1.MZ += r.MZ * 1.5;
                    dr1.JT = r.JT;
                }
            }

            // From here on JT is 0 at the start of every loop, and each later loop ends with the
            // same reset, so the caller always gets JT back as 0.
            JT = 0;
            // AcceptChanges commits every pending change in the table, marking added and modified
            // rows Unchanged. It runs once per combination, after all of that combination's loops
            // and before GetNewRow supplies the next pair.
            dtLoadCase.AcceptChanges();

            // drEarthQuake comes in through the using static import of BuildingDBase. With
            // Visiable false none of the earthquake combinations below are built, and
            // Show0_9Factors has no effect on earthquake rows.
            if (drEarthQuake.Visiable)
            {
                // Example for (DL + EQXp) * 1.5: dead FX 10 and EQXp FX 4 at the pivot give 15 + 6
                // = 21.
                GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + EQXp) * 1.5", Member, FloorID, ColumnName);
                if (!IsLoop)
                {
                    BindCombinations(dtComb, drComb, "(DL + EQXp) * 1.5");
                }
                // Dead load is summed again from drDLs for each combination; nothing carries over
                // from the previous pair, since dr and dr1 now refer to the rows GetNewRow just
                // returned.
                foreach (ClmWrostLoadCasesRow r in drDLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.5;
                        dr.FY += r.FY * 1.5;
                        dr.FZ += r.FZ * 1.5;
                        dr.MX += r.MX * 1.5;
                        dr.MY += r.MY * 1.5;
                        dr.MZ += r.MZ * 1.5;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.5;
                        dr1.FY += r.FY * 1.5;
                        dr1.FZ += r.FZ * 1.5;
                        dr1.MX += r.MX * 1.5;
                        dr1.MY += r.MY * 1.5;
                        dr1.MZ += r.MZ * 1.5;
                        dr1.JT = r.JT;
                    }
                }

                // Each array picks its own pivot, which is why order across arrays matters: dead
                // rows listed joint A then B and earthquake rows listed B then A would put dead
                // load at A and earthquake at B into the same dr.
                JT = 0;
                // EQXp FX 4 at the pivot adds 6 to dr.FX, finishing at 21 with dead FX 10; the
                // same row at the other joint would go to dr1 instead.
                foreach (ClmWrostLoadCasesRow r in drEQsXp)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.5;
                        dr.FY += r.FY * 1.5;
                        dr.FZ += r.FZ * 1.5;
                        dr.MX += r.MX * 1.5;
                        dr.MY += r.MY * 1.5;
                        dr.MZ += r.MZ * 1.5;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.5;
                        dr1.FY += r.FY * 1.5;
                        dr1.FZ += r.FZ * 1.5;
                        dr1.MX += r.MX * 1.5;
                        dr1.MY += r.MY * 1.5;
                        dr1.MZ += r.MZ * 1.5;
                        dr1.JT = r.JT;
                    }
                }

                JT = 0;
                // Commits the (DL + EQXp) pair; from the next call on, additions go to whatever
                // rows GetNewRow returns.
                dtLoadCase.AcceptChanges();
                // (DL + EQXn) * 1.5 has no input array of its own: it reuses drEQsXp with the sign
                // flipped. Dead FX 10 and EQXp FX 4 give 15 - 6 = 9.
                GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + EQXn) * 1.5", Member, FloorID, ColumnName);
                if (!IsLoop)
                {
                    BindCombinations(dtComb, drComb, "(DL + EQXn) * 1.5");
                }
                // Dead load still adds at +1.5 in the negative-direction case; only the earthquake
                // loop below changes sign.
                foreach (ClmWrostLoadCasesRow r in drDLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.5;
                        dr.FY += r.FY * 1.5;
                        dr.FZ += r.FZ * 1.5;
                        dr.MX += r.MX * 1.5;
                        dr.MY += r.MY * 1.5;
                        dr.MZ += r.MZ * 1.5;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.5;
                        dr1.FY += r.FY * 1.5;
                        dr1.FZ += r.FZ * 1.5;
                        dr1.MX += r.MX * 1.5;
                        dr1.MY += r.MY * 1.5;
                        dr1.MZ += r.MZ * 1.5;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                // Subtraction is what turns the positive-direction rows into the negative
                // direction; with += here this pair would equal the EQXp one.
                foreach (ClmWrostLoadCasesRow r in drEQsXp)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        // Every component is negated, moments included: an EQXp MY of 2 at the
                        // pivot lowers dr.MY by 3.
                        dr.FX -= r.FX * 1.5;
                        dr.FY -= r.FY * 1.5;
                        dr.FZ -= r.FZ * 1.5;
                        dr.MX -= r.MX * 1.5;
                        dr.MY -= r.MY * 1.5;
                        dr.MZ -= r.MZ * 1.5;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        // dr1 is reduced the same way, so both joints see the reversed earthquake:
                        // EQXp FX 1 there takes 1.5 off dr1.FX.
                        dr1.FX -= r.FX * 1.5;
                        dr1.FY -= r.FY * 1.5;
                        dr1.FZ -= r.FZ * 1.5;
                        dr1.MX -= r.MX * 1.5;
                        dr1.MY -= r.MY * 1.5;
                        dr1.MZ -= r.MZ * 1.5;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                dtLoadCase.AcceptChanges();
                // (DL + EQZp) * 1.5 with dead FX 10 and EQZp FX 3 gives 15 + 4.5 = 19.5.
                GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + EQZp) * 1.5", Member, FloorID, ColumnName);
                if (!IsLoop)
                {
                    BindCombinations(dtComb, drComb, "(DL + EQZp) * 1.5");
                }
                foreach (ClmWrostLoadCasesRow r in drDLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.5;
                        dr.FY += r.FY * 1.5;
                        dr.FZ += r.FZ * 1.5;
                        dr.MX += r.MX * 1.5;
                        dr.MY += r.MY * 1.5;
                        dr.MZ += r.MZ * 1.5;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.5;
                        dr1.FY += r.FY * 1.5;
                        dr1.FZ += r.FZ * 1.5;
                        dr1.MX += r.MX * 1.5;
                        dr1.MY += r.MY * 1.5;
                        dr1.MZ += r.MZ * 1.5;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                // Z-direction earthquake comes from drEQsZp; the loop matches the EQX one above
                // except for the array.
                foreach (ClmWrostLoadCasesRow r in drEQsZp)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.5;
                        dr.FY += r.FY * 1.5;
                        dr.FZ += r.FZ * 1.5;
                        dr.MX += r.MX * 1.5;
                        dr.MY += r.MY * 1.5;
                        dr.MZ += r.MZ * 1.5;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.5;
                        dr1.FY += r.FY * 1.5;
                        dr1.FZ += r.FZ * 1.5;
                        dr1.MX += r.MX * 1.5;
                        dr1.MY += r.MY * 1.5;
                        dr1.MZ += r.MZ * 1.5;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                dtLoadCase.AcceptChanges();
                // (DL + EQZn) * 1.5: 15 - 4.5 = 10.5 for the same inputs.
                GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + EQZn) * 1.5", Member, FloorID, ColumnName);
                if (!IsLoop)
                {
                    BindCombinations(dtComb, drComb, "(DL + EQZn) * 1.5");
                }
                foreach (ClmWrostLoadCasesRow r in drDLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.5;
                        dr.FY += r.FY * 1.5;
                        dr.FZ += r.FZ * 1.5;
                        dr.MX += r.MX * 1.5;
                        dr.MY += r.MY * 1.5;
                        dr.MZ += r.MZ * 1.5;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.5;
                        dr1.FY += r.FY * 1.5;
                        dr1.FZ += r.FZ * 1.5;
                        dr1.MX += r.MX * 1.5;
                        dr1.MY += r.MY * 1.5;
                        dr1.MZ += r.MZ * 1.5;
                        dr1.JT = r.JT;
                    }
                }

                JT = 0;
                // drEQsZp is added once and subtracted once in each of the 1.5, 0.9 and 1.2
                // groups; this is the subtraction for the 1.5 group.
                foreach (ClmWrostLoadCasesRow r in drEQsZp)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX -= r.FX * 1.5;
                        dr.FY -= r.FY * 1.5;
                        dr.FZ -= r.FZ * 1.5;
                        dr.MX -= r.MX * 1.5;
                        dr.MY -= r.MY * 1.5;
                        dr.MZ -= r.MZ * 1.5;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX -= r.FX * 1.5;
                        dr1.FY -= r.FY * 1.5;
                        dr1.FZ -= r.FZ * 1.5;
                        dr1.MX -= r.MX * 1.5;
                        dr1.MY -= r.MY * 1.5;
                        dr1.MZ -= r.MZ * 1.5;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                dtLoadCase.AcceptChanges();

                // Show0_9Factors adds four earthquake rows that drop live load and reduce dead
                // load to 0.9 while keeping 1.5 on the earthquake rows. It is read only inside the
                // Visiable block, so it adds nothing when earthquake is hidden.
                if (Show0_9Factors)
                {
                    // 0.9 DL + 1.5 EQXp: dead FX 10 and EQXp FX 4 give 9 + 6 = 15.
                    GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "0.9 DL + 1.5 EQXp", Member, FloorID, ColumnName);
                    if (!IsLoop)
                    {
                        BindCombinations(dtComb, drComb, "0.9 DL + 1.5 EQXp");
                    }
                    // Dead load uses 0.9 and the earthquake loop that follows uses 1.5, so the two
                    // factors sit in separate loops and must be changed separately.
                    foreach (ClmWrostLoadCasesRow r in drDLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            // 0.9 applies to all six components: dead MZ 20 at the pivot adds 18
                            // to dr.MZ.
                            dr.FX += r.FX * 0.9;
                            dr.FY += r.FY * 0.9;
                            dr.FZ += r.FZ * 0.9;
                            dr.MX += r.MX * 0.9;
                            dr.MY += r.MY * 0.9;
                            dr.MZ += r.MZ * 0.9;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 0.9;
                            dr1.FY += r.FY * 0.9;
                            dr1.FZ += r.FZ * 0.9;
                            dr1.MX += r.MX * 0.9;
                            dr1.MY += r.MY * 0.9;
                            dr1.MZ += r.MZ * 0.9;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // Earthquake keeps 1.5 in the 0.9 rows, so only the dead-load loop differs
                    // from the (DL + EQXp) * 1.5 case.
                    foreach (ClmWrostLoadCasesRow r in drEQsXp)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1.5;
                            dr.FY += r.FY * 1.5;
                            dr.FZ += r.FZ * 1.5;
                            dr.MX += r.MX * 1.5;
                            dr.MY += r.MY * 1.5;
                            dr.MZ += r.MZ * 1.5;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1.5;
                            dr1.FY += r.FY * 1.5;
                            dr1.FZ += r.FZ * 1.5;
                            dr1.MX += r.MX * 1.5;
                            dr1.MY += r.MY * 1.5;
                            dr1.MZ += r.MZ * 1.5;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    dtLoadCase.AcceptChanges();

                    // 0.9 DL + 1.5 EQXn: 9 - 6 = 3. A larger lateral row turns the sign: EQXp FX 8
                    // gives 9 - 12 = -3.
                    GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "0.9 DL + 1.5 EQXn", Member, FloorID, ColumnName);
                    if (!IsLoop)
                    {
                        BindCombinations(dtComb, drComb, "0.9 DL + 1.5 EQXn");
                    }
                    // Dead load enters at 0.9 again, summed afresh into the new pair.
                    foreach (ClmWrostLoadCasesRow r in drDLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 0.9;
                            dr.FY += r.FY * 0.9;
                            dr.FZ += r.FZ * 0.9;
                            dr.MX += r.MX * 0.9;
                            dr.MY += r.MY * 0.9;
                            dr.MZ += r.MZ * 0.9;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 0.9;
                            dr1.FY += r.FY * 0.9;
                            dr1.FZ += r.FZ * 0.9;
                            dr1.MX += r.MX * 0.9;
                            dr1.MY += r.MY * 0.9;
                            dr1.MZ += r.MZ * 0.9;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // Subtracting 1.5 × EQXp from 0.9 × DL is where the result most easily goes
                    // negative: dr1 with dead FX 8 and EQXp FX 6 ends at 7.2 - 9 = -1.8.
                    foreach (ClmWrostLoadCasesRow r in drEQsXp)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX -= r.FX * 1.5;
                            dr.FY -= r.FY * 1.5;
                            dr.FZ -= r.FZ * 1.5;
                            dr.MX -= r.MX * 1.5;
                            dr.MY -= r.MY * 1.5;
                            dr.MZ -= r.MZ * 1.5;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX -= r.FX * 1.5;
                            dr1.FY -= r.FY * 1.5;
                            dr1.FZ -= r.FZ * 1.5;
                            dr1.MX -= r.MX * 1.5;
                            dr1.MY -= r.MY * 1.5;
                            dr1.MZ -= r.MZ * 1.5;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    dtLoadCase.AcceptChanges();

                    // 0.9 DL + 1.5 EQZp: 9 + 4.5 = 13.5.
                    GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "0.9 DL + 1.5 EQZp", Member, FloorID, ColumnName);
                    if (!IsLoop)
                    {
                        BindCombinations(dtComb, drComb, "0.9 DL + 1.5 EQZp");
                    }
                    foreach (ClmWrostLoadCasesRow r in drDLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 0.9;
                            dr.FY += r.FY * 0.9;
                            dr.FZ += r.FZ * 0.9;
                            dr.MX += r.MX * 0.9;
                            dr.MY += r.MY * 0.9;
                            dr.MZ += r.MZ * 0.9;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 0.9;
                            dr1.FY += r.FY * 0.9;
                            dr1.FZ += r.FZ * 0.9;
                            dr1.MX += r.MX * 0.9;
                            dr1.MY += r.MY * 0.9;
                            dr1.MZ += r.MZ * 0.9;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // Z earthquake at 1.5 on top of 0.9 dead load, added in this row and
                    // subtracted in the next.
                    foreach (ClmWrostLoadCasesRow r in drEQsZp)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1.5;
                            dr.FY += r.FY * 1.5;
                            dr.FZ += r.FZ * 1.5;
                            dr.MX += r.MX * 1.5;
                            dr.MY += r.MY * 1.5;
                            dr.MZ += r.MZ * 1.5;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1.5;
                            dr1.FY += r.FY * 1.5;
                            dr1.FZ += r.FZ * 1.5;
                            dr1.MX += r.MX * 1.5;
                            dr1.MY += r.MY * 1.5;
                            dr1.MZ += r.MZ * 1.5;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    dtLoadCase.AcceptChanges();

                    // 0.9 DL + 1.5 EQZn: 9 - 4.5 = 4.5.
                    GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "0.9 DL + 1.5 EQZn", Member, FloorID, ColumnName);
                    if (!IsLoop)
                    {
                        BindCombinations(dtComb, drComb, "0.9 DL + 1.5 EQZn");
                    }
                    foreach (ClmWrostLoadCasesRow r in drDLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 0.9;
                            dr.FY += r.FY * 0.9;
                            dr.FZ += r.FZ * 0.9;
                            dr.MX += r.MX * 0.9;
                            dr.MY += r.MY * 0.9;
                            dr.MZ += r.MZ * 0.9;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 0.9;
                            dr1.FY += r.FY * 0.9;
                            dr1.FZ += r.FZ * 0.9;
                            dr1.MX += r.MX * 0.9;
                            dr1.MY += r.MY * 0.9;
                            dr1.MZ += r.MZ * 0.9;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // Last loop of the optional 0.9 group; its reset and commit leave JT at 0 for
                    // the 1.2 rows whether or not this group ran.
                    foreach (ClmWrostLoadCasesRow r in drEQsZp)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX -= r.FX * 1.5;
                            dr.FY -= r.FY * 1.5;
                            dr.FZ -= r.FZ * 1.5;
                            dr.MX -= r.MX * 1.5;
                            dr.MY -= r.MY * 1.5;
                            dr.MZ -= r.MZ * 1.5;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX -= r.FX * 1.5;
                            dr1.FY -= r.FY * 1.5;
                            dr1.FZ -= r.FZ * 1.5;
                            dr1.MX -= r.MX * 1.5;
                            dr1.MY -= r.MY * 1.5;
                            dr1.MZ -= r.MZ * 1.5;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    dtLoadCase.AcceptChanges();
                }
                // (DL + LL + EQXp) * 1.2 brings live load back and applies 1.2 to all three
                // arrays: dead FX 10, live FX 5, EQXp FX 4 give 12 + 6 + 4.8 = 22.8. These rows
                // follow the optional 0.9 rows, so their place in the sequence depends on
                // Show0_9Factors.
                GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + LL + EQXp) * 1.2", Member, FloorID, ColumnName);
                if (!IsLoop)
                {
                    BindCombinations(dtComb, drComb, "(DL + LL + EQXp) * 1.2");
                }

                // All three arrays take 1.2 in this group, so changing the factor means editing
                // each of the three loops in each of the four combinations.
                foreach (ClmWrostLoadCasesRow r in drDLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.2;
                        dr.FY += r.FY * 1.2;
                        dr.FZ += r.FZ * 1.2;
                        dr.MX += r.MX * 1.2;
                        dr.MY += r.MY * 1.2;
                        dr.MZ += r.MZ * 1.2;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.2;
                        dr1.FY += r.FY * 1.2;
                        dr1.FZ += r.FZ * 1.2;
                        dr1.MX += r.MX * 1.2;
                        dr1.MY += r.MY * 1.2;
                        dr1.MZ += r.MZ * 1.2;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                // Live load appears in the 1.2 rows but not in the 0.9 rows; live FX 5 at the
                // pivot adds 6.
                foreach (ClmWrostLoadCasesRow r in drLLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.2;
                        dr.FY += r.FY * 1.2;
                        dr.FZ += r.FZ * 1.2;
                        dr.MX += r.MX * 1.2;
                        dr.MY += r.MY * 1.2;
                        dr.MZ += r.MZ * 1.2;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.2;
                        dr1.FY += r.FY * 1.2;
                        dr1.FZ += r.FZ * 1.2;
                        dr1.MX += r.MX * 1.2;
                        dr1.MY += r.MY * 1.2;
                        dr1.MZ += r.MZ * 1.2;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                // Earthquake at 1.2 rather than 1.5 here: EQXp FX 4 adds 4.8.
                foreach (ClmWrostLoadCasesRow r in drEQsXp)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.2;
                        dr.FY += r.FY * 1.2;
                        dr.FZ += r.FZ * 1.2;
                        dr.MX += r.MX * 1.2;
                        dr.MY += r.MY * 1.2;
                        dr.MZ += r.MZ * 1.2;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.2;
                        dr1.FY += r.FY * 1.2;
                        dr1.FZ += r.FZ * 1.2;
                        dr1.MX += r.MX * 1.2;
                        dr1.MY += r.MY * 1.2;
                        dr1.MZ += r.MZ * 1.2;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                dtLoadCase.AcceptChanges();

                // (DL + LL + EQXn) * 1.2: 12 + 6 - 4.8 = 13.2.
                GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + LL + EQXn) * 1.2", Member, FloorID, ColumnName);
                if (!IsLoop)
                {
                    BindCombinations(dtComb, drComb, "(DL + LL + EQXn) * 1.2");
                }

                foreach (ClmWrostLoadCasesRow r in drDLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.2;
                        dr.FY += r.FY * 1.2;
                        dr.FZ += r.FZ * 1.2;
                        dr.MX += r.MX * 1.2;
                        dr.MY += r.MY * 1.2;
                        dr.MZ += r.MZ * 1.2;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.2;
                        dr1.FY += r.FY * 1.2;
                        dr1.FZ += r.FZ * 1.2;
                        dr1.MX += r.MX * 1.2;
                        dr1.MY += r.MY * 1.2;
                        dr1.MZ += r.MZ * 1.2;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                foreach (ClmWrostLoadCasesRow r in drLLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.2;
                        dr.FY += r.FY * 1.2;
                        dr.FZ += r.FZ * 1.2;
                        dr.MX += r.MX * 1.2;
                        dr.MY += r.MY * 1.2;
                        dr.MZ += r.MZ * 1.2;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.2;
                        dr1.FY += r.FY * 1.2;
                        dr1.FZ += r.FZ * 1.2;
                        dr1.MX += r.MX * 1.2;
                        dr1.MY += r.MY * 1.2;
                        dr1.MZ += r.MZ * 1.2;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                // Only the earthquake loop is negated; dead and live loads above still add at 1.2.
                foreach (ClmWrostLoadCasesRow r in drEQsXp)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX -= r.FX * 1.2;
                        dr.FY -= r.FY * 1.2;
                        dr.FZ -= r.FZ * 1.2;
                        dr.MX -= r.MX * 1.2;
                        dr.MY -= r.MY * 1.2;
                        dr.MZ -= r.MZ * 1.2;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX -= r.FX * 1.2;
                        dr1.FY -= r.FY * 1.2;
                        dr1.FZ -= r.FZ * 1.2;
                        dr1.MX -= r.MX * 1.2;
                        dr1.MY -= r.MY * 1.2;
                        dr1.MZ -= r.MZ * 1.2;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                dtLoadCase.AcceptChanges();

                // (DL + LL + EQZp) * 1.2: 12 + 6 + 3.6 = 21.6.
                GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + LL + EQZp) * 1.2", Member, FloorID, ColumnName);
                if (!IsLoop)
                {
                    BindCombinations(dtComb, drComb, "(DL + LL + EQZp) * 1.2");
                }
                foreach (ClmWrostLoadCasesRow r in drDLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.2;
                        dr.FY += r.FY * 1.2;
                        dr.FZ += r.FZ * 1.2;
                        dr.MX += r.MX * 1.2;
                        dr.MY += r.MY * 1.2;
                        dr.MZ += r.MZ * 1.2;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.2;
                        dr1.FY += r.FY * 1.2;
                        dr1.FZ += r.FZ * 1.2;
                        dr1.MX += r.MX * 1.2;
                        dr1.MY += r.MY * 1.2;
                        dr1.MZ += r.MZ * 1.2;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                foreach (ClmWrostLoadCasesRow r in drLLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.2;
                        dr.FY += r.FY * 1.2;
                        dr.FZ += r.FZ * 1.2;
                        dr.MX += r.MX * 1.2;
                        dr.MY += r.MY * 1.2;
                        dr.MZ += r.MZ * 1.2;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.2;
                        dr1.FY += r.FY * 1.2;
                        dr1.FZ += r.FZ * 1.2;
                        dr1.MX += r.MX * 1.2;
                        dr1.MY += r.MY * 1.2;
                        dr1.MZ += r.MZ * 1.2;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                // EQZp FX 3 at the pivot adds 3.6; a row at the other joint adds to dr1 at the
                // same factor.
                foreach (ClmWrostLoadCasesRow r in drEQsZp)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.2;
                        dr.FY += r.FY * 1.2;
                        dr.FZ += r.FZ * 1.2;
                        dr.MX += r.MX * 1.2;
                        dr.MY += r.MY * 1.2;
                        dr.MZ += r.MZ * 1.2;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.2;
                        dr1.FY += r.FY * 1.2;
                        dr1.FZ += r.FZ * 1.2;
                        dr1.MX += r.MX * 1.2;
                        dr1.MY += r.MY * 1.2;
                        dr1.MZ += r.MZ * 1.2;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                dtLoadCase.AcceptChanges();

                // (DL + LL + EQZn) * 1.2: 12 + 6 - 3.6 = 14.4.
                GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + LL + EQZn) * 1.2", Member, FloorID, ColumnName);
                if (!IsLoop)
                {
                    BindCombinations(dtComb, drComb, "(DL + LL + EQZn) * 1.2");
                }
                foreach (ClmWrostLoadCasesRow r in drDLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.2;
                        dr.FY += r.FY * 1.2;
                        dr.FZ += r.FZ * 1.2;
                        dr.MX += r.MX * 1.2;
                        dr.MY += r.MY * 1.2;
                        dr.MZ += r.MZ * 1.2;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.2;
                        dr1.FY += r.FY * 1.2;
                        dr1.FZ += r.FZ * 1.2;
                        dr1.MX += r.MX * 1.2;
                        dr1.MY += r.MY * 1.2;
                        dr1.MZ += r.MZ * 1.2;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                foreach (ClmWrostLoadCasesRow r in drLLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.2;
                        dr.FY += r.FY * 1.2;
                        dr.FZ += r.FZ * 1.2;
                        dr.MX += r.MX * 1.2;
                        dr.MY += r.MY * 1.2;
                        dr.MZ += r.MZ * 1.2;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.2;
                        dr1.FY += r.FY * 1.2;
                        dr1.FZ += r.FZ * 1.2;
                        dr1.MX += r.MX * 1.2;
                        dr1.MY += r.MY * 1.2;
                        dr1.MZ += r.MZ * 1.2;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                // Last earthquake loop; the Z rows are taken off at 1.2.
                foreach (ClmWrostLoadCasesRow r in drEQsZp)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX -= r.FX * 1.2;
                        dr.FY -= r.FY * 1.2;
                        dr.FZ -= r.FZ * 1.2;
                        dr.MX -= r.MX * 1.2;
                        dr.MY -= r.MY * 1.2;
                        dr.MZ -= r.MZ * 1.2;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX -= r.FX * 1.2;
                        dr1.FY -= r.FY * 1.2;
                        dr1.FZ -= r.FZ * 1.2;
                        dr1.MX -= r.MX * 1.2;
                        dr1.MY -= r.MY * 1.2;
                        dr1.MZ -= r.MZ * 1.2;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                // Final commit of the earthquake group; the wind group begins with JT already 0.
                dtLoadCase.AcceptChanges();
            }

            // drWind also comes from BuildingDBase and is tested on its own, not as an else, so
            // with both switches on the earthquake rows come first and the wind rows follow.
            if (drWind.Visiable)
            {
                // (DL + WLXp) * 1.5 with dead FX 10 and WLXp FX 2: 15 + 3 = 18.
                GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + WLXp) * 1.5", Member, FloorID, ColumnName);
                if (!IsLoop)
                {
                    BindCombinations(dtComb, drComb, "(DL + WLXp) * 1.5");
                }
                foreach (ClmWrostLoadCasesRow r in drDLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.5;
                        dr.FY += r.FY * 1.5;
                        dr.FZ += r.FZ * 1.5;
                        dr.MX += r.MX * 1.5;
                        dr.MY += r.MY * 1.5;
                        dr.MZ += r.MZ * 1.5;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.5;
                        dr1.FY += r.FY * 1.5;
                        dr1.FZ += r.FZ * 1.5;
                        dr1.MX += r.MX * 1.5;
                        dr1.MY += r.MY * 1.5;
                        dr1.MZ += r.MZ * 1.5;
                        dr1.JT = r.JT;
                    }
                }

                JT = 0;
                // Wind rows split by their own first joint, like every other array; WLXp FX 3 at
                // the other joint adds 4.5 to dr1.FX.
                foreach (ClmWrostLoadCasesRow r in drWLsXp)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.5;
                        dr.FY += r.FY * 1.5;
                        dr.FZ += r.FZ * 1.5;
                        dr.MX += r.MX * 1.5;
                        dr.MY += r.MY * 1.5;
                        dr.MZ += r.MZ * 1.5;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.5;
                        dr1.FY += r.FY * 1.5;
                        dr1.FZ += r.FZ * 1.5;
                        dr1.MX += r.MX * 1.5;
                        dr1.MY += r.MY * 1.5;
                        dr1.MZ += r.MZ * 1.5;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                dtLoadCase.AcceptChanges();

                // (DL + WLXn) * 1.5 reuses drWLsXp with a minus sign: 15 - 3 = 12.
                GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + WLXn) * 1.5", Member, FloorID, ColumnName);
                if (!IsLoop)
                {
                    BindCombinations(dtComb, drComb, "(DL + WLXn) * 1.5");
                }
                foreach (ClmWrostLoadCasesRow r in drDLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.5;
                        dr.FY += r.FY * 1.5;
                        dr.FZ += r.FZ * 1.5;
                        dr.MX += r.MX * 1.5;
                        dr.MY += r.MY * 1.5;
                        dr.MZ += r.MZ * 1.5;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.5;
                        dr1.FY += r.FY * 1.5;
                        dr1.FZ += r.FZ * 1.5;
                        dr1.MX += r.MX * 1.5;
                        dr1.MY += r.MY * 1.5;
                        dr1.MZ += r.MZ * 1.5;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                // Negation covers all six components: a WLXp MX of 4 at the pivot takes 6 off
                // dr.MX.
                foreach (ClmWrostLoadCasesRow r in drWLsXp)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX -= r.FX * 1.5;
                        dr.FY -= r.FY * 1.5;
                        dr.FZ -= r.FZ * 1.5;
                        dr.MX -= r.MX * 1.5;
                        dr.MY -= r.MY * 1.5;
                        dr.MZ -= r.MZ * 1.5;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX -= r.FX * 1.5;
                        dr1.FY -= r.FY * 1.5;
                        dr1.FZ -= r.FZ * 1.5;
                        dr1.MX -= r.MX * 1.5;
                        dr1.MY -= r.MY * 1.5;
                        dr1.MZ -= r.MZ * 1.5;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                dtLoadCase.AcceptChanges();

                // (DL + WLZp) * 1.5 with WLZp FX 6: 15 + 9 = 24.
                GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + WLZp) * 1.5", Member, FloorID, ColumnName);
                if (!IsLoop)
                {
                    BindCombinations(dtComb, drComb, "(DL + WLZp) * 1.5");
                }
                foreach (ClmWrostLoadCasesRow r in drDLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.5;
                        dr.FY += r.FY * 1.5;
                        dr.FZ += r.FZ * 1.5;
                        dr.MX += r.MX * 1.5;
                        dr.MY += r.MY * 1.5;
                        dr.MZ += r.MZ * 1.5;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.5;
                        dr1.FY += r.FY * 1.5;
                        dr1.FZ += r.FZ * 1.5;
                        dr1.MX += r.MX * 1.5;
                        dr1.MY += r.MY * 1.5;
                        dr1.MZ += r.MZ * 1.5;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                // drWLsZp is the Z-direction wind input; like drEQsZp it has no negative
                // counterpart array.
                foreach (ClmWrostLoadCasesRow r in drWLsZp)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.5;
                        dr.FY += r.FY * 1.5;
                        dr.FZ += r.FZ * 1.5;
                        dr.MX += r.MX * 1.5;
                        dr.MY += r.MY * 1.5;
                        dr.MZ += r.MZ * 1.5;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.5;
                        dr1.FY += r.FY * 1.5;
                        dr1.FZ += r.FZ * 1.5;
                        dr1.MX += r.MX * 1.5;
                        dr1.MY += r.MY * 1.5;
                        dr1.MZ += r.MZ * 1.5;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                dtLoadCase.AcceptChanges();

                // (DL + WLZn) * 1.5: 15 - 9 = 6.
                GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + WLZn) * 1.5", Member, FloorID, ColumnName);
                if (!IsLoop)
                {
                    BindCombinations(dtComb, drComb, "(DL + WLZn) * 1.5");
                }
                foreach (ClmWrostLoadCasesRow r in drDLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.5;
                        dr.FY += r.FY * 1.5;
                        dr.FZ += r.FZ * 1.5;
                        dr.MX += r.MX * 1.5;
                        dr.MY += r.MY * 1.5;
                        dr.MZ += r.MZ * 1.5;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.5;
                        dr1.FY += r.FY * 1.5;
                        dr1.FZ += r.FZ * 1.5;
                        dr1.MX += r.MX * 1.5;
                        dr1.MY += r.MY * 1.5;
                        dr1.MZ += r.MZ * 1.5;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                // Subtracted at 1.5 for the last of the four 1.5 wind rows.
                foreach (ClmWrostLoadCasesRow r in drWLsZp)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX -= r.FX * 1.5;
                        dr.FY -= r.FY * 1.5;
                        dr.FZ -= r.FZ * 1.5;
                        dr.MX -= r.MX * 1.5;
                        dr.MY -= r.MY * 1.5;
                        dr.MZ -= r.MZ * 1.5;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX -= r.FX * 1.5;
                        dr1.FY -= r.FY * 1.5;
                        dr1.FZ -= r.FZ * 1.5;
                        dr1.MX -= r.MX * 1.5;
                        dr1.MY -= r.MY * 1.5;
                        dr1.MZ -= r.MZ * 1.5;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                dtLoadCase.AcceptChanges();

                // The same flag that added the 0.9 earthquake rows adds four wind rows here, under
                // the wind switch only.
                if (Show0_9Factors)
                {
                    // 0.9 DL + 1.5 WLXp: 9 + 3 = 12.
                    GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "0.9 DL + 1.5 WLXp", Member, FloorID, ColumnName);
                    if (!IsLoop)
                    {
                        BindCombinations(dtComb, drComb, "0.9 DL + 1.5 WLXp");
                    }
                    // Dead load back at 0.9 for the wind variant; the wind loop below keeps 1.5.
                    foreach (ClmWrostLoadCasesRow r in drDLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 0.9;
                            dr.FY += r.FY * 0.9;
                            dr.FZ += r.FZ * 0.9;
                            dr.MX += r.MX * 0.9;
                            dr.MY += r.MY * 0.9;
                            dr.MZ += r.MZ * 0.9;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 0.9;
                            dr1.FY += r.FY * 0.9;
                            dr1.FZ += r.FZ * 0.9;
                            dr1.MX += r.MX * 0.9;
                            dr1.MY += r.MY * 0.9;
                            dr1.MZ += r.MZ * 0.9;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // WLXp FX 2 adds 3 at the pivot in the 0.9 row.
                    foreach (ClmWrostLoadCasesRow r in drWLsXp)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1.5;
                            dr.FY += r.FY * 1.5;
                            dr.FZ += r.FZ * 1.5;
                            dr.MX += r.MX * 1.5;
                            dr.MY += r.MY * 1.5;
                            dr.MZ += r.MZ * 1.5;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1.5;
                            dr1.FY += r.FY * 1.5;
                            dr1.FZ += r.FZ * 1.5;
                            dr1.MX += r.MX * 1.5;
                            dr1.MY += r.MY * 1.5;
                            dr1.MZ += r.MZ * 1.5;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    dtLoadCase.AcceptChanges();

                    // 0.9 DL + 1.5 WLXn: 9 - 3 = 6.
                    GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "0.9 DL + 1.5 WLXn", Member, FloorID, ColumnName);
                    if (!IsLoop)
                    {
                        BindCombinations(dtComb, drComb, "0.9 DL + 1.5 WLXn");
                    }
                    foreach (ClmWrostLoadCasesRow r in drDLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 0.9;
                            dr.FY += r.FY * 0.9;
                            dr.FZ += r.FZ * 0.9;
                            dr.MX += r.MX * 0.9;
                            dr.MY += r.MY * 0.9;
                            dr.MZ += r.MZ * 0.9;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 0.9;
                            dr1.FY += r.FY * 0.9;
                            dr1.FZ += r.FZ * 0.9;
                            dr1.MX += r.MX * 0.9;
                            dr1.MY += r.MY * 0.9;
                            dr1.MZ += r.MZ * 0.9;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // Negative X wind against reduced dead load: dr1 with dead FX 8 and WLXp FX 3
                    // gives 7.2 - 4.5 = 2.7.
                    foreach (ClmWrostLoadCasesRow r in drWLsXp)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX -= r.FX * 1.5;
                            dr.FY -= r.FY * 1.5;
                            dr.FZ -= r.FZ * 1.5;
                            dr.MX -= r.MX * 1.5;
                            dr.MY -= r.MY * 1.5;
                            dr.MZ -= r.MZ * 1.5;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX -= r.FX * 1.5;
                            dr1.FY -= r.FY * 1.5;
                            dr1.FZ -= r.FZ * 1.5;
                            dr1.MX -= r.MX * 1.5;
                            dr1.MY -= r.MY * 1.5;
                            dr1.MZ -= r.MZ * 1.5;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    dtLoadCase.AcceptChanges();

                    // 0.9 DL + 1.5 WLZp: 9 + 9 = 18.
                    GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "0.9 DL + 1.5 WLZp", Member, FloorID, ColumnName);
                    if (!IsLoop)
                    {
                        BindCombinations(dtComb, drComb, "0.9 DL + 1.5 WLZp");
                    }
                    foreach (ClmWrostLoadCasesRow r in drDLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 0.9;
                            dr.FY += r.FY * 0.9;
                            dr.FZ += r.FZ * 0.9;
                            dr.MX += r.MX * 0.9;
                            dr.MY += r.MY * 0.9;
                            dr.MZ += r.MZ * 0.9;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 0.9;
                            dr1.FY += r.FY * 0.9;
                            dr1.FZ += r.FZ * 0.9;
                            dr1.MX += r.MX * 0.9;
                            dr1.MY += r.MY * 0.9;
                            dr1.MZ += r.MZ * 0.9;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // WLZp at 1.5: FX 6 adds 9.
                    foreach (ClmWrostLoadCasesRow r in drWLsZp)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1.5;
                            dr.FY += r.FY * 1.5;
                            dr.FZ += r.FZ * 1.5;
                            dr.MX += r.MX * 1.5;
                            dr.MY += r.MY * 1.5;
                            dr.MZ += r.MZ * 1.5;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1.5;
                            dr1.FY += r.FY * 1.5;
                            dr1.FZ += r.FZ * 1.5;
                            dr1.MX += r.MX * 1.5;
                            dr1.MY += r.MY * 1.5;
                            dr1.MZ += r.MZ * 1.5;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    dtLoadCase.AcceptChanges();

                    // 0.9 DL + 1.5 WLZn: 9 - 9 = 0; equal scaled magnitudes cancel in that
                    // component.
                    GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "0.9 DL + 1.5 WLZn", Member, FloorID, ColumnName);
                    if (!IsLoop)
                    {
                        BindCombinations(dtComb, drComb, "0.9 DL + 1.5 WLZn");
                    }
                    foreach (ClmWrostLoadCasesRow r in drDLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 0.9;
                            dr.FY += r.FY * 0.9;
                            dr.FZ += r.FZ * 0.9;
                            dr.MX += r.MX * 0.9;
                            dr.MY += r.MY * 0.9;
                            dr.MZ += r.MZ * 0.9;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 0.9;
                            dr1.FY += r.FY * 0.9;
                            dr1.FZ += r.FZ * 0.9;
                            dr1.MX += r.MX * 0.9;
                            dr1.MY += r.MY * 0.9;
                            dr1.MZ += r.MZ * 0.9;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // Final loop of the 0.9 wind rows; the 1.2 rows follow whether or not this
                    // group ran.
                    foreach (ClmWrostLoadCasesRow r in drWLsZp)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX -= r.FX * 1.5;
                            dr.FY -= r.FY * 1.5;
                            dr.FZ -= r.FZ * 1.5;
                            dr.MX -= r.MX * 1.5;
                            dr.MY -= r.MY * 1.5;
                            dr.MZ -= r.MZ * 1.5;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX -= r.FX * 1.5;
                            dr1.FY -= r.FY * 1.5;
                            dr1.FZ -= r.FZ * 1.5;
                            dr1.MX -= r.MX * 1.5;
                            dr1.MY -= r.MY * 1.5;
                            dr1.MZ -= r.MZ * 1.5;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    dtLoadCase.AcceptChanges();
                }
                // (DL + LL + WLXp) * 1.2: 12 + 6 + 2.4 = 20.4.
                GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + LL + WLXp) * 1.2", Member, FloorID, ColumnName);
                if (!IsLoop)
                {
                    BindCombinations(dtComb, drComb, "(DL + LL + WLXp) * 1.2");
                }
                // Dead load at 1.2, summed afresh as in the earthquake 1.2 rows.
                foreach (ClmWrostLoadCasesRow r in drDLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.2;
                        dr.FY += r.FY * 1.2;
                        dr.FZ += r.FZ * 1.2;
                        dr.MX += r.MX * 1.2;
                        dr.MY += r.MY * 1.2;
                        dr.MZ += r.MZ * 1.2;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.2;
                        dr1.FY += r.FY * 1.2;
                        dr1.FZ += r.FZ * 1.2;
                        dr1.MX += r.MX * 1.2;
                        dr1.MY += r.MY * 1.2;
                        dr1.MZ += r.MZ * 1.2;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                // Live load at 1.2 adds 6 for live FX 5.
                foreach (ClmWrostLoadCasesRow r in drLLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.2;
                        dr.FY += r.FY * 1.2;
                        dr.FZ += r.FZ * 1.2;
                        dr.MX += r.MX * 1.2;
                        dr.MY += r.MY * 1.2;
                        dr.MZ += r.MZ * 1.2;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.2;
                        dr1.FY += r.FY * 1.2;
                        dr1.FZ += r.FZ * 1.2;
                        dr1.MX += r.MX * 1.2;
                        dr1.MY += r.MY * 1.2;
                        dr1.MZ += r.MZ * 1.2;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                // Wind X at 1.2: WLXp FX 2 adds 2.4.
                foreach (ClmWrostLoadCasesRow r in drWLsXp)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.2;
                        dr.FY += r.FY * 1.2;
                        dr.FZ += r.FZ * 1.2;
                        dr.MX += r.MX * 1.2;
                        dr.MY += r.MY * 1.2;
                        dr.MZ += r.MZ * 1.2;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.2;
                        dr1.FY += r.FY * 1.2;
                        dr1.FZ += r.FZ * 1.2;
                        dr1.MX += r.MX * 1.2;
                        dr1.MY += r.MY * 1.2;
                        dr1.MZ += r.MZ * 1.2;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                dtLoadCase.AcceptChanges();

                // (DL + LL + WLXn) * 1.2: 12 + 6 - 2.4 = 15.6.
                GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + LL + WLXn) * 1.2", Member, FloorID, ColumnName);
                if (!IsLoop)
                {
                    BindCombinations(dtComb, drComb, "(DL + LL + WLXn) * 1.2");
                }
                foreach (ClmWrostLoadCasesRow r in drDLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.2;
                        dr.FY += r.FY * 1.2;
                        dr.FZ += r.FZ * 1.2;
                        dr.MX += r.MX * 1.2;
                        dr.MY += r.MY * 1.2;
                        dr.MZ += r.MZ * 1.2;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.2;
                        dr1.FY += r.FY * 1.2;
                        dr1.FZ += r.FZ * 1.2;
                        dr1.MX += r.MX * 1.2;
                        dr1.MY += r.MY * 1.2;
                        dr1.MZ += r.MZ * 1.2;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                foreach (ClmWrostLoadCasesRow r in drLLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.2;
                        dr.FY += r.FY * 1.2;
                        dr.FZ += r.FZ * 1.2;
                        dr.MX += r.MX * 1.2;
                        dr.MY += r.MY * 1.2;
                        dr.MZ += r.MZ * 1.2;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.2;
                        dr1.FY += r.FY * 1.2;
                        dr1.FZ += r.FZ * 1.2;
                        dr1.MX += r.MX * 1.2;
                        dr1.MY += r.MY * 1.2;
                        dr1.MZ += r.MZ * 1.2;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                // Only the wind loop subtracts; dead and live loads in this row still add.
                foreach (ClmWrostLoadCasesRow r in drWLsXp)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX -= r.FX * 1.2;
                        dr.FY -= r.FY * 1.2;
                        dr.FZ -= r.FZ * 1.2;
                        dr.MX -= r.MX * 1.2;
                        dr.MY -= r.MY * 1.2;
                        dr.MZ -= r.MZ * 1.2;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX -= r.FX * 1.2;
                        dr1.FY -= r.FY * 1.2;
                        dr1.FZ -= r.FZ * 1.2;
                        dr1.MX -= r.MX * 1.2;
                        dr1.MY -= r.MY * 1.2;
                        dr1.MZ -= r.MZ * 1.2;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                dtLoadCase.AcceptChanges();

                // (DL + LL + WLZp) * 1.2: 12 + 6 + 7.2 = 25.2.
                GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + LL + WLZp) * 1.2", Member, FloorID, ColumnName);
                if (!IsLoop)
                {
                    BindCombinations(dtComb, drComb, "(DL + LL + WLZp) * 1.2");
                }
                foreach (ClmWrostLoadCasesRow r in drDLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.2;
                        dr.FY += r.FY * 1.2;
                        dr.FZ += r.FZ * 1.2;
                        dr.MX += r.MX * 1.2;
                        dr.MY += r.MY * 1.2;
                        dr.MZ += r.MZ * 1.2;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.2;
                        dr1.FY += r.FY * 1.2;
                        dr1.FZ += r.FZ * 1.2;
                        dr1.MX += r.MX * 1.2;
                        dr1.MY += r.MY * 1.2;
                        dr1.MZ += r.MZ * 1.2;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                foreach (ClmWrostLoadCasesRow r in drLLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.2;
                        dr.FY += r.FY * 1.2;
                        dr.FZ += r.FZ * 1.2;
                        dr.MX += r.MX * 1.2;
                        dr.MY += r.MY * 1.2;
                        dr.MZ += r.MZ * 1.2;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.2;
                        dr1.FY += r.FY * 1.2;
                        dr1.FZ += r.FZ * 1.2;
                        dr1.MX += r.MX * 1.2;
                        dr1.MY += r.MY * 1.2;
                        dr1.MZ += r.MZ * 1.2;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                // WLZp FX 6 adds 7.2 at the pivot.
                foreach (ClmWrostLoadCasesRow r in drWLsZp)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.2;
                        dr.FY += r.FY * 1.2;
                        dr.FZ += r.FZ * 1.2;
                        dr.MX += r.MX * 1.2;
                        dr.MY += r.MY * 1.2;
                        dr.MZ += r.MZ * 1.2;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.2;
                        dr1.FY += r.FY * 1.2;
                        dr1.FZ += r.FZ * 1.2;
                        dr1.MX += r.MX * 1.2;
                        dr1.MY += r.MY * 1.2;
                        dr1.MZ += r.MZ * 1.2;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                dtLoadCase.AcceptChanges();

                // (DL + LL + WLZn) * 1.2: 12 + 6 - 7.2 = 10.8.
                GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + LL + WLZn) * 1.2", Member, FloorID, ColumnName);
                if (!IsLoop)
                {
                    BindCombinations(dtComb, drComb, "(DL + LL + WLZn) * 1.2");
                }
                foreach (ClmWrostLoadCasesRow r in drDLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.2;
                        dr.FY += r.FY * 1.2;
                        dr.FZ += r.FZ * 1.2;
                        dr.MX += r.MX * 1.2;
                        dr.MY += r.MY * 1.2;
                        dr.MZ += r.MZ * 1.2;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.2;
                        dr1.FY += r.FY * 1.2;
                        dr1.FZ += r.FZ * 1.2;
                        dr1.MX += r.MX * 1.2;
                        dr1.MY += r.MY * 1.2;
                        dr1.MZ += r.MZ * 1.2;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                foreach (ClmWrostLoadCasesRow r in drLLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1.2;
                        dr.FY += r.FY * 1.2;
                        dr.FZ += r.FZ * 1.2;
                        dr.MX += r.MX * 1.2;
                        dr.MY += r.MY * 1.2;
                        dr.MZ += r.MZ * 1.2;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1.2;
                        dr1.FY += r.FY * 1.2;
                        dr1.FZ += r.FZ * 1.2;
                        dr1.MX += r.MX * 1.2;
                        dr1.MY += r.MY * 1.2;
                        dr1.MZ += r.MZ * 1.2;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                // Last factored loop; subtracts Z wind at 1.2.
                foreach (ClmWrostLoadCasesRow r in drWLsZp)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX -= r.FX * 1.2;
                        dr.FY -= r.FY * 1.2;
                        dr.FZ -= r.FZ * 1.2;
                        dr.MX -= r.MX * 1.2;
                        dr.MY -= r.MY * 1.2;
                        dr.MZ -= r.MZ * 1.2;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX -= r.FX * 1.2;
                        dr1.FY -= r.FY * 1.2;
                        dr1.FZ -= r.FZ * 1.2;
                        dr1.MX -= r.MX * 1.2;
                        dr1.MY -= r.MY * 1.2;
                        dr1.MZ -= r.MZ * 1.2;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                // Commits the last factored wind row.
                dtLoadCase.AcceptChanges();
            }

            // Unfactored rows come only with ShowNoFactors. There are no 0.9 variants here
            // whatever Show0_9Factors says, and the earthquake and wind switches are tested again
            // so lateral rows appear only for visible load types.
            if (ShowNoFactors)
            {
                // Unfactored dead plus live: 10 + 5 = 15. This label has two spaces before the
                // asterisk, unlike the factored labels; anything matching labels as text must use
                // the exact spacing.
                GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + LL)  * 1.0", Member, FloorID, ColumnName);
                if (!IsLoop)
                {
                    BindCombinations(dtComb, drComb, "(DL + LL)  * 1.0");
                }
                // Multiplying by 1 leaves each component as read, so this row is the plain sum of
                // the dead and live rows at each joint.
                foreach (ClmWrostLoadCasesRow r in drDLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        // Dead MZ 20 at the pivot adds exactly 20 here.
                        dr.FX += r.FX * 1;
                        dr.FY += r.FY * 1;
                        dr.FZ += r.FZ * 1;
                        dr.MX += r.MX * 1;
                        dr.MY += r.MY * 1;
                        dr.MZ += r.MZ * 1;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1;
                        dr1.FY += r.FY * 1;
                        dr1.FZ += r.FZ * 1;
                        dr1.MX += r.MX * 1;
                        dr1.MY += r.MY * 1;
                        dr1.MZ += r.MZ * 1;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                // Live rows added unscaled: live FX 5 adds 5 at the pivot.
                foreach (ClmWrostLoadCasesRow r in drLLs)
                {
                    if (JT == 0)
                    {
                        JT = r.JT;
                    }
                    if (r.JT == JT)
                    {
                        dr.FX += r.FX * 1;
                        dr.FY += r.FY * 1;
                        dr.FZ += r.FZ * 1;
                        dr.MX += r.MX * 1;
                        dr.MY += r.MY * 1;
                        dr.MZ += r.MZ * 1;
                        dr.JT = r.JT;
                    }
                    else
                    {
                        dr1.FX += r.FX * 1;
                        dr1.FY += r.FY * 1;
                        dr1.FZ += r.FZ * 1;
                        dr1.MX += r.MX * 1;
                        dr1.MY += r.MY * 1;
                        dr1.MZ += r.MZ * 1;
                        dr1.JT = r.JT;
                    }
                }
                JT = 0;
                // Commit before the unfactored lateral rows, or the end of the method when both
                // lateral switches are off.
                dtLoadCase.AcceptChanges();

                // Tested again inside ShowNoFactors; the factored earthquake rows above do not
                // decide whether these are built.
                if (drEarthQuake.Visiable)
                {
                    // Unfactored (DL + EQXp): 10 + 4 = 14. The four dead-plus-earthquake labels
                    // keep the two-space spacing before the asterisk.
                    GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + EQXp)  * 1.0", Member, FloorID, ColumnName);
                    if (!IsLoop)
                    {
                        BindCombinations(dtComb, drComb, "(DL + EQXp)  * 1.0");
                    }
                    foreach (ClmWrostLoadCasesRow r in drDLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // EQXp added unscaled, split by its own first joint.
                    foreach (ClmWrostLoadCasesRow r in drEQsXp)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    dtLoadCase.AcceptChanges();

                    // (DL + EQXn) unfactored: 10 - 4 = 6.
                    GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + EQXn)  * 1.0", Member, FloorID, ColumnName);
                    if (!IsLoop)
                    {
                        BindCombinations(dtComb, drComb, "(DL + EQXn)  * 1.0");
                    }
                    foreach (ClmWrostLoadCasesRow r in drDLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // Plain subtraction of the X earthquake rows makes this the negative-direction
                    // case.
                    foreach (ClmWrostLoadCasesRow r in drEQsXp)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX -= r.FX * 1;
                            dr.FY -= r.FY * 1;
                            dr.FZ -= r.FZ * 1;
                            dr.MX -= r.MX * 1;
                            dr.MY -= r.MY * 1;
                            dr.MZ -= r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX -= r.FX * 1;
                            dr1.FY -= r.FY * 1;
                            dr1.FZ -= r.FZ * 1;
                            dr1.MX -= r.MX * 1;
                            dr1.MY -= r.MY * 1;
                            dr1.MZ -= r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    dtLoadCase.AcceptChanges();

                    // (DL + EQZp) unfactored: 10 + 3 = 13.
                    GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + EQZp)  * 1.0", Member, FloorID, ColumnName);
                    if (!IsLoop)
                    {
                        BindCombinations(dtComb, drComb, "(DL + EQZp)  * 1.0");
                    }
                    foreach (ClmWrostLoadCasesRow r in drDLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // EQZp added unscaled: FX 3 adds 3.
                    foreach (ClmWrostLoadCasesRow r in drEQsZp)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    dtLoadCase.AcceptChanges();

                    // (DL + EQZn) unfactored: 10 - 3 = 7.
                    GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + EQZn)  * 1.0", Member, FloorID, ColumnName);
                    if (!IsLoop)
                    {
                        BindCombinations(dtComb, drComb, "(DL + EQZn)  * 1.0");
                    }
                    foreach (ClmWrostLoadCasesRow r in drDLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // Z earthquake subtracted with no factor.
                    foreach (ClmWrostLoadCasesRow r in drEQsZp)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX -= r.FX * 1;
                            dr.FY -= r.FY * 1;
                            dr.FZ -= r.FZ * 1;
                            dr.MX -= r.MX * 1;
                            dr.MY -= r.MY * 1;
                            dr.MZ -= r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX -= r.FX * 1;
                            dr1.FY -= r.FY * 1;
                            dr1.FZ -= r.FZ * 1;
                            dr1.MX -= r.MX * 1;
                            dr1.MY -= r.MY * 1;
                            dr1.MZ -= r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    dtLoadCase.AcceptChanges();

                    // (DL + LL + EQXp) * 1.0: 10 + 5 + 4 = 19. These four labels use a single
                    // space before the asterisk.
                    GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + LL + EQXp) * 1.0", Member, FloorID, ColumnName);
                    if (!IsLoop)
                    {
                        BindCombinations(dtComb, drComb, "(DL + LL + EQXp) * 1.0");
                    }
                    foreach (ClmWrostLoadCasesRow r in drDLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // Live load joins the unfactored earthquake rows only in these four
                    // combinations.
                    foreach (ClmWrostLoadCasesRow r in drLLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // EQXp added unscaled after dead and live.
                    foreach (ClmWrostLoadCasesRow r in drEQsXp)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    dtLoadCase.AcceptChanges();

                    // (DL + LL + EQXn) * 1.0: 10 + 5 - 4 = 11.
                    GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + LL + EQXn) * 1.0", Member, FloorID, ColumnName);
                    if (!IsLoop)
                    {
                        BindCombinations(dtComb, drComb, "(DL + LL + EQXn) * 1.0");
                    }
                    foreach (ClmWrostLoadCasesRow r in drDLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    foreach (ClmWrostLoadCasesRow r in drLLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // Only the earthquake loop subtracts in this row.
                    foreach (ClmWrostLoadCasesRow r in drEQsXp)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX -= r.FX * 1;
                            dr.FY -= r.FY * 1;
                            dr.FZ -= r.FZ * 1;
                            dr.MX -= r.MX * 1;
                            dr.MY -= r.MY * 1;
                            dr.MZ -= r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX -= r.FX * 1;
                            dr1.FY -= r.FY * 1;
                            dr1.FZ -= r.FZ * 1;
                            dr1.MX -= r.MX * 1;
                            dr1.MY -= r.MY * 1;
                            dr1.MZ -= r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    dtLoadCase.AcceptChanges();

                    // (DL + LL + EQZp) * 1.0: 10 + 5 + 3 = 18.
                    GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + LL + EQZp) * 1.0", Member, FloorID, ColumnName);
                    if (!IsLoop)
                    {
                        BindCombinations(dtComb, drComb, "(DL + LL + EQZp) * 1.0");
                    }
                    foreach (ClmWrostLoadCasesRow r in drDLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    foreach (ClmWrostLoadCasesRow r in drLLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // EQZp added at 1 for the positive Z case.
                    foreach (ClmWrostLoadCasesRow r in drEQsZp)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    dtLoadCase.AcceptChanges();

                    // (DL + LL + EQZn) * 1.0: 10 + 5 - 3 = 12.
                    GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + LL + EQZn) * 1.0", Member, FloorID, ColumnName);
                    if (!IsLoop)
                    {
                        BindCombinations(dtComb, drComb, "(DL + LL + EQZn) * 1.0");
                    }
                    foreach (ClmWrostLoadCasesRow r in drDLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    foreach (ClmWrostLoadCasesRow r in drLLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // Last unfactored earthquake loop; subtracts the Z rows.
                    foreach (ClmWrostLoadCasesRow r in drEQsZp)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX -= r.FX * 1;
                            dr.FY -= r.FY * 1;
                            dr.FZ -= r.FZ * 1;
                            dr.MX -= r.MX * 1;
                            dr.MY -= r.MY * 1;
                            dr.MZ -= r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX -= r.FX * 1;
                            dr1.FY -= r.FY * 1;
                            dr1.FZ -= r.FZ * 1;
                            dr1.MX -= r.MX * 1;
                            dr1.MY -= r.MY * 1;
                            dr1.MZ -= r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // Commits the unfactored earthquake group; wind follows with JT at 0.
                    dtLoadCase.AcceptChanges();
                }
                // Independent of the earthquake test above, so both unfactored groups can be
                // built, earthquake first.
                if (drWind.Visiable)
                {
                    // (DL + WLXp) * 1.0: 10 + 2 = 12. Unfactored wind labels use a single space
                    // before the asterisk, unlike the dead-plus-earthquake ones.
                    GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + WLXp) * 1.0", Member, FloorID, ColumnName);
                    if (!IsLoop)
                    {
                        BindCombinations(dtComb, drComb, "(DL + WLXp) * 1.0");
                    }
                    foreach (ClmWrostLoadCasesRow r in drDLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // WLXp added unscaled: FX 2 adds 2.
                    foreach (ClmWrostLoadCasesRow r in drWLsXp)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    dtLoadCase.AcceptChanges();

                    // (DL + WLXn) * 1.0: 10 - 2 = 8.
                    GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + WLXn) * 1.0", Member, FloorID, ColumnName);
                    if (!IsLoop)
                    {
                        BindCombinations(dtComb, drComb, "(DL + WLXn) * 1.0");
                    }
                    foreach (ClmWrostLoadCasesRow r in drDLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // Negating the X wind rows gives the negative direction.
                    foreach (ClmWrostLoadCasesRow r in drWLsXp)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX -= r.FX * 1;
                            dr.FY -= r.FY * 1;
                            dr.FZ -= r.FZ * 1;
                            dr.MX -= r.MX * 1;
                            dr.MY -= r.MY * 1;
                            dr.MZ -= r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX -= r.FX * 1;
                            dr1.FY -= r.FY * 1;
                            dr1.FZ -= r.FZ * 1;
                            dr1.MX -= r.MX * 1;
                            dr1.MY -= r.MY * 1;
                            dr1.MZ -= r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    dtLoadCase.AcceptChanges();

                    // (DL + WLZp) * 1.0: 10 + 6 = 16.
                    GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + WLZp) * 1.0", Member, FloorID, ColumnName);
                    if (!IsLoop)
                    {
                        BindCombinations(dtComb, drComb, "(DL + WLZp) * 1.0");
                    }
                    foreach (ClmWrostLoadCasesRow r in drDLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // WLZp FX 6 adds 6 at the pivot.
                    foreach (ClmWrostLoadCasesRow r in drWLsZp)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    dtLoadCase.AcceptChanges();

                    // (DL + WLZn) * 1.0: 10 - 6 = 4.
                    GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + WLZn) * 1.0", Member, FloorID, ColumnName);
                    if (!IsLoop)
                    {
                        BindCombinations(dtComb, drComb, "(DL + WLZn) * 1.0");
                    }
                    foreach (ClmWrostLoadCasesRow r in drDLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // Z wind subtracted unscaled.
                    foreach (ClmWrostLoadCasesRow r in drWLsZp)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX -= r.FX * 1;
                            dr.FY -= r.FY * 1;
                            dr.FZ -= r.FZ * 1;
                            dr.MX -= r.MX * 1;
                            dr.MY -= r.MY * 1;
                            dr.MZ -= r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX -= r.FX * 1;
                            dr1.FY -= r.FY * 1;
                            dr1.FZ -= r.FZ * 1;
                            dr1.MX -= r.MX * 1;
                            dr1.MY -= r.MY * 1;
                            dr1.MZ -= r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    dtLoadCase.AcceptChanges();

                    // (DL + LL + WLXp) * 1.0: 10 + 5 + 2 = 17.
                    GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + LL + WLXp) * 1.0", Member, FloorID, ColumnName);
                    if (!IsLoop)
                    {
                        BindCombinations(dtComb, drComb, "(DL + LL + WLXp) * 1.0");
                    }
                    foreach (ClmWrostLoadCasesRow r in drDLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // Live load joins the unfactored wind rows only in these last four
                    // combinations.
                    foreach (ClmWrostLoadCasesRow r in drLLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // WLXp added after dead and live at 1.
                    foreach (ClmWrostLoadCasesRow r in drWLsXp)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    dtLoadCase.AcceptChanges();

                    // (DL + LL + WLXn) * 1.0: 10 + 5 - 2 = 13.
                    GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + LL + WLXn) * 1.0", Member, FloorID, ColumnName);
                    if (!IsLoop)
                    {
                        BindCombinations(dtComb, drComb, "(DL + LL + WLXn) * 1.0");
                    }
                    foreach (ClmWrostLoadCasesRow r in drDLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    foreach (ClmWrostLoadCasesRow r in drLLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // Only the wind loop subtracts; dead and live still add.
                    foreach (ClmWrostLoadCasesRow r in drWLsXp)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX -= r.FX * 1;
                            dr.FY -= r.FY * 1;
                            dr.FZ -= r.FZ * 1;
                            dr.MX -= r.MX * 1;
                            dr.MY -= r.MY * 1;
                            dr.MZ -= r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX -= r.FX * 1;
                            dr1.FY -= r.FY * 1;
                            dr1.FZ -= r.FZ * 1;
                            dr1.MX -= r.MX * 1;
                            dr1.MY -= r.MY * 1;
                            dr1.MZ -= r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    dtLoadCase.AcceptChanges();

                    // (DL + LL + WLZp) * 1.0: 10 + 5 + 6 = 21.
                    GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + LL + WLZp) * 1.0", Member, FloorID, ColumnName);
                    if (!IsLoop)
                    {
                        BindCombinations(dtComb, drComb, "(DL + LL + WLZp) * 1.0");
                    }
                    foreach (ClmWrostLoadCasesRow r in drDLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    foreach (ClmWrostLoadCasesRow r in drLLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // WLZp added at 1 for the positive Z case.
                    foreach (ClmWrostLoadCasesRow r in drWLsZp)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    dtLoadCase.AcceptChanges();

                    // (DL + LL + WLZn) * 1.0: 10 + 5 - 6 = 9. This is the last combination built
                    // when every flag and switch is on.
                    GetNewRow(dtLoadCase, ref dr, ref dr1, ref Load, "(DL + LL + WLZn) * 1.0", Member, FloorID, ColumnName);
                    if (!IsLoop)
                    {
                        BindCombinations(dtComb, drComb, "(DL + LL + WLZn) * 1.0");
                    }
                    foreach (ClmWrostLoadCasesRow r in drDLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    foreach (ClmWrostLoadCasesRow r in drLLs)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX += r.FX * 1;
                            dr.FY += r.FY * 1;
                            dr.FZ += r.FZ * 1;
                            dr.MX += r.MX * 1;
                            dr.MY += r.MY * 1;
                            dr.MZ += r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX += r.FX * 1;
                            dr1.FY += r.FY * 1;
                            dr1.FZ += r.FZ * 1;
                            dr1.MX += r.MX * 1;
                            dr1.MY += r.MY * 1;
                            dr1.MZ += r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // Final loop of the method; subtracts the Z wind rows unscaled.
                    foreach (ClmWrostLoadCasesRow r in drWLsZp)
                    {
                        if (JT == 0)
                        {
                            JT = r.JT;
                        }
                        if (r.JT == JT)
                        {
                            dr.FX -= r.FX * 1;
                            dr.FY -= r.FY * 1;
                            dr.FZ -= r.FZ * 1;
                            dr.MX -= r.MX * 1;
                            dr.MY -= r.MY * 1;
                            dr.MZ -= r.MZ * 1;
                            dr.JT = r.JT;
                        }
                        else
                        {
                            dr1.FX -= r.FX * 1;
                            dr1.FY -= r.FY * 1;
                            dr1.FZ -= r.FZ * 1;
                            dr1.MX -= r.MX * 1;
                            dr1.MY -= r.MY * 1;
                            dr1.MZ -= r.MZ * 1;
                            dr1.JT = r.JT;
                        }
                    }
                    JT = 0;
                    // Last commit; JT is 0 here, which is the value the caller receives.
                    dtLoadCase.AcceptChanges();
                }
            }
        }
        #endregion "Methods"
    }
}
