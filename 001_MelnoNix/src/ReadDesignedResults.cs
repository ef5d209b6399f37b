using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text.RegularExpressions;

namespace MelnoNix
{
    /// <summary>
    /// Reads the STAAD Pro analysis report (.anl) of a model written by
    /// ReadNodesMembers.WriteSTAADFile back into the project's result tables. The report is plain
    /// text; the parts read are the ones the .std file asks for with its PRINT commands:
    /// - "MEMBER END FORCES" (PRINT MEMBER FORCES GLOBAL, columns): data lines
    ///   "member load joint FX FY FZ MX MY MZ", the member and load numbers left out on the lines
    ///   that continue them. Read into ClmWrostLoadCases.
    /// - "FORCE ENVELOPE" (PRINT FORCE ENVELOPE NSECTION, beams): per section a MAX and a MIN line
    ///   "[member] MAX|MIN distance FY load MZ load". Read into BmWrostLoadCases.
    /// - "SECTION DISPLACEMENTS" (PRINT SECTION DISPL, beams): "member load" followed by the global
    ///   X Y Z displacements at equally spaced points from the start to the end of the member,
    ///   continued over several lines. The Y values are read into BeamDeflection.
    /// The echoed input ("12. LOAD 1 LOADTYPE DEAD TITLE SWT") gives the titles of the load cases;
    /// an echoed command also ends the block being read. The echoed concrete design commands
    /// ("FC 20000 ALL", "FYMAIN 415000 ALL", "FYSEC ...", in kN/m2 as the .std is written) give the
    /// members their grades (M20, Fe415), which the column and beam designs need.
    /// </summary>
    internal class ReadDesignedResults : IDisposable
    {
        private enum Block { None, EndForces, Envelope, Displacements }

        private static readonly Regex rxCommand = new Regex(@"^\s*\d+\.\s+[A-Za-z*]");
        private static readonly Regex rxLoadTitle = new Regex(@"^\s*\d+\.\s+LOAD\s+(?:COMB\s+)?(\d+)\s*(.*)$", RegexOptions.IgnoreCase);

        private static readonly Regex rxGrade = new Regex(@"^\s*\d+\.\s+(FC|FYMAIN|FYSEC)\s+([0-9.Ee+-]+)", RegexOptions.IgnoreCase);

        private readonly Dictionary<int, string> LoadTitles = new Dictionary<int, string>();
        private readonly Dictionary<string, double> Grades = new Dictionary<string, double>();

        /// <summary>
        /// Reads the results chosen by the three flags from the file at Path. The tables read are
        /// emptied first, so a repeated import replaces the earlier results. Returns true when at
        /// least one result row was read.
        /// </summary>
        public bool ReadData(string Path, bool ColumnForces, bool BeamForces, bool BeamDeflections)
        {
            BuildingDBase ds = ProESTMDI.ME.dsbuildingDBase;
            if (!File.Exists(Path))
                return false;

            if (ColumnForces) ds.ClmWrostLoadCases.Clear();
            if (BeamForces) ds.BmWrostLoadCases.Clear();
            if (BeamDeflections) ds.BeamDeflection.Clear();

            int rows = 0;
            Block block = Block.None;
            int member = 0, load = 0, point = 0;
            List<double[]> points = new List<double[]>();

            foreach (string line in File.ReadAllLines(Path))
            {
                string upper = line.ToUpperInvariant();
                if (rxCommand.IsMatch(line))
                {
                    Match m = rxLoadTitle.Match(line);
                    if (m.Success)
                        LoadTitles[Convert.ToInt32(m.Groups[1].Value)] = TitleOf(m.Groups[2].Value);
                    Match g = rxGrade.Match(line);
                    if (g.Success)
                        Grades[g.Groups[1].Value.ToUpperInvariant()] = double.Parse(g.Groups[2].Value, CultureInfo.InvariantCulture) / 1000.0;
                    if (block == Block.Displacements)
                        rows += AddDeflections(member, load, points, BeamDeflections);
                    block = Block.None;
                    continue;
                }
                if (upper.Contains("MEMBER END FORCES"))
                { block = Block.EndForces; member = load = 0; continue; }
                if (upper.Contains("FORCE ENVELOPE"))
                { block = Block.Envelope; member = 0; continue; }
                if (upper.Contains("SECTION DISPLACEMENTS"))
                { block = Block.Displacements; member = load = 0; points.Clear(); continue; }

                string[] tokens = line.Split(new char[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries);
                if (tokens.Length == 0)
                    continue;

                switch (block)
                {
                    case Block.EndForces:
                        {
                            double[] v = Numbers(tokens);
                            if (v == null || v.Length < 7 || v.Length > 9)
                                break;
                            int n = v.Length;
                            if (n == 9) member = (int)v[0];
                            if (n >= 8) load = (int)v[n - 8];
                            int joint = (int)v[n - 7];
                            if (ColumnForces && AddColumnForces(member, load, joint, v, n - 6))
                                rows++;
                            break;
                        }
                    case Block.Envelope:
                        {
                            int at = Array.FindIndex(tokens, t => t.ToUpperInvariant() == "MAX" || t.ToUpperInvariant() == "MIN");
                            if (at < 0 || at > 1 || tokens.Length - at - 1 < 5)
                                break;
                            if (at == 1)
                            {
                                double[] id = Numbers(new string[] { tokens[0] });
                                if (id == null) break;
                                member = (int)id[0];
                            }
                            double[] v = Numbers(new string[] { tokens[at + 1], tokens[at + 2], tokens[at + 3], tokens[at + 4], tokens[at + 5] });
                            if (v == null)
                                break;
                            if (BeamForces && AddBeamForces(member, tokens[at].ToLowerInvariant(), v))
                                rows++;
                            break;
                        }
                    case Block.Displacements:
                        {
                            if (upper.Contains("MAX LOCAL DISP"))
                            {
                                rows += AddDeflections(member, load, points, BeamDeflections);
                                break;
                            }
                            double[] v = Numbers(tokens);
                            if (v == null)
                                break;
                            int first = 0;
                            if (v.Length % 3 == 2)
                            {
                                // A new member and load: the points read so far belong to the last one.
                                rows += AddDeflections(member, load, points, BeamDeflections);
                                member = (int)v[0];
                                load = (int)v[1];
                                first = 2;
                            }
                            else if (v.Length % 3 != 0)
                                break;
                            for (int i = first; i + 2 < v.Length; i += 3)
                                points.Add(new double[] { v[i], v[i + 1], v[i + 2] });
                            break;
                        }
                }
            }
            if (block == Block.Displacements)
                rows += AddDeflections(member, load, points, BeamDeflections);
            double fc, fy, fys;
            if (rows > 0 && Grades.TryGetValue("FC", out fc) && Grades.TryGetValue("FYMAIN", out fy))
            {
                if (!Grades.TryGetValue("FYSEC", out fys))
                    fys = fy;
                foreach (BuildingDBase.ColumnMemberRow drClm in ds.ColumnMember)
                {
                    drClm.MID = "M" + fc; drClm.GOSMain = "Fe" + fy; drClm.GOSSec = fys;
                }
                foreach (BuildingDBase.BeamMemberRow drBm in ds.BeamMember)
                {
                    drBm.MID = "M" + fc; drBm.GOSMain = "Fe" + fy; drBm.GOSSec = "Fe" + fys;
                }
            }
            return rows > 0;
        }

        /// <summary>A column member's end forces at one joint for one load, as a worst-case row of its floor.</summary>
        private bool AddColumnForces(int Member, int Load, int Joint, double[] v, int at)
        {
            BuildingDBase.ColumnMemberRow drClm = ProESTMDI.ME.dsbuildingDBase.ColumnMember.FindByCMID(Member);
            if (drClm == null)
                return false;
            ProESTMDI.ME.dsbuildingDBase.ClmWrostLoadCases.AddClmWrostLoadCasesRow(drClm, drClm.FID, drClm.CN, LoadTitle(Load), Load, Joint,
                v[at], v[at + 1], v[at + 2], v[at + 3], v[at + 4], v[at + 5], false);
            return true;
        }

        /// <summary>One MAX or MIN line of a beam's envelope: distance, FY and its load, MZ and its load.</summary>
        private bool AddBeamForces(int Member, string Type, double[] v)
        {
            BuildingDBase ds = ProESTMDI.ME.dsbuildingDBase;
            if (BeamOf(Member) == null)
                return false;
            System.Data.DataRow dr = ds.BmWrostLoadCases.NewRow();
            dr["MID"] = Member;
            dr["Type"] = Type;
            dr["Distance"] = v[0];
            dr["FY"] = v[1];
            dr["LD_FY"] = (int)v[2];
            dr["MZ"] = v[3];
            dr["LD_MZ"] = (int)v[4];
            ds.BmWrostLoadCases.Rows.Add(dr);
            return true;
        }

        /// <summary>
        /// The Y displacements of one beam for one load, the points spread evenly over the beam's
        /// length (from its nodes). Empties Points.
        /// </summary>
        private int AddDeflections(int Member, int Load, List<double[]> Points, bool Read)
        {
            int added = 0;
            BuildingDBase ds = ProESTMDI.ME.dsbuildingDBase;
            BuildingDBase.BeamMemberRow drBm = BeamOf(Member);
            if (Read && drBm != null && Points.Count > 1)
            {
                BuildingDBase.NodesRow sn = drBm.NodesRowByBeamStartNode;
                BuildingDBase.NodesRow en = drBm.NodesRowByBeamEndNode;
                double length = Math.Sqrt(Math.Pow(en.X - sn.X, 2) + Math.Pow(en.Y - sn.Y, 2) + Math.Pow(en.Z - sn.Z, 2));
                for (int i = 0; i < Points.Count; i++)
                {
                    System.Data.DataRow dr = ds.BeamDeflection.NewRow();
                    dr["MID"] = Member;
                    dr["Lable"] = i;
                    dr["LC"] = Load;
                    dr["Loc"] = Math.Round(length * i / (Points.Count - 1), 3);
                    dr["DY"] = Points[i][1];
                    ds.BeamDeflection.Rows.Add(dr);
                    added++;
                }
            }
            Points.Clear();
            return added;
        }

        private static BuildingDBase.BeamMemberRow BeamOf(int Member)
        {
            System.Data.DataRow[] drs = ProESTMDI.ME.dsbuildingDBase.BeamMember.Select("CMID=" + Member.ToString());
            return drs.Length > 0 ? (BuildingDBase.BeamMemberRow)drs[0] : null;
        }

        private string LoadTitle(int Load)
        {
            string title;
            return LoadTitles.TryGetValue(Load, out title) ? title : Load.ToString();
        }

        /// <summary>"LOADTYPE DEAD TITLE SWT" gives "SWT"; a combination's text is kept whole.</summary>
        private static string TitleOf(string Rest)
        {
            int at = Rest.ToUpperInvariant().IndexOf("TITLE ");
            return (at >= 0 ? Rest.Substring(at + 6) : Rest).Trim();
        }

        /// <summary>All tokens as numbers, or null when one is not a number.</summary>
        private static double[] Numbers(string[] Tokens)
        {
            double[] v = new double[Tokens.Length];
            for (int i = 0; i < Tokens.Length; i++)
                if (!double.TryParse(Tokens[i], NumberStyles.Float, CultureInfo.InvariantCulture, out v[i]))
                    return null;
            return v;
        }

        public void Dispose()
        {
            GC.SuppressFinalize(this);
        }
    }
}
