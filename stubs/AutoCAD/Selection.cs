// Stand-in for AutoCAD's COM interop (AutoCAD is a host program that cannot run here):
// selection sets. They select model space entities by window, crossing window, polygons,
// fence, last, previous or all, seen from above (plan), filtered by DXF group codes:
// 0 entity type, 8 layer, 2 block name, 62 colour number, 1001 XData application, with
// -4 "<OR"/"OR>", "<AND"/"AND>", "<NOT"/"NOT>" grouping; names match case-insensitively
// with AutoCAD's wild cards (* ? # @ ~ and comma lists).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using Autodesk.AutoCAD.Interop.Common;

namespace Autodesk.AutoCAD.Interop
{
    public class AcadSelectionSets : IEnumerable
    {
        readonly AcadDocument doc; internal readonly List<AcadSelectionSet> List = new List<AcadSelectionSet>();
        internal AcadSelectionSets(AcadDocument d) { doc = d; }
        public int Count => List.Count;
        public AcadSelectionSet Add(string Name)
        {
            if (List.Any(s => s.Name.Equals(Name, StringComparison.OrdinalIgnoreCase))) throw Geo.Fail("Duplicate selection set name " + Name);
            var s = new AcadSelectionSet(doc, Name); List.Add(s); return s;
        }
        public AcadSelectionSet Item(object Index) =>
            (Index is string n ? List.FirstOrDefault(s => s.Name.Equals(n, StringComparison.OrdinalIgnoreCase)) : List.ElementAtOrDefault(Convert.ToInt32(Index)))
            ?? throw Geo.Fail("Key not found: selection set " + Index);
        public IEnumerator GetEnumerator() => List.ToArray().GetEnumerator();
    }

    public class AcadSelectionSet : IAcadSelectionSet, IEnumerable
    {
        readonly AcadDocument doc; internal readonly List<AcadEntity> Items = new List<AcadEntity>();
        internal AcadSelectionSet(AcadDocument d, string name) { doc = d; Name = name; }
        public string Name { get; }
        public int Count => Items.Count;
        public AcadEntity Item(object Index) => Items[Convert.ToInt32(Index)];
        public IEnumerator GetEnumerator() => Items.ToArray().GetEnumerator();
        public void Clear() => Items.Clear();
        /// <summary>
        /// Nothing is highlighted in this stub. AutoCAD shows the set's entities highlighted on
        /// screen while bFlag is true.
        /// </summary>
        public void Highlight(bool bFlag) { }
        public void AddItems(object pSelSet) { foreach (AcadEntity e in Of(pSelSet)) if (!Items.Contains(e)) Items.Add(e); }
        public void RemoveItems(object Objects) { foreach (AcadEntity e in Of(Objects)) Items.Remove(e); }
        /// <summary>Erases the selected entities from the drawing.</summary>
        public void Erase() { foreach (AcadEntity e in Items.ToList()) if (!e.Erased) e.Delete(); Items.Clear(); }
        public void Delete() { Items.Clear(); doc.SelectionSets.List.Remove(this); }
        static IEnumerable<AcadEntity> Of(object o) => o is AcadEntity e ? new[] { e } : ((Array)o).Cast<object>().OfType<AcadEntity>();

        public void Select(AcSelect Mode, object Point1 = null, object Point2 = null, object FilterType = null, object FilterData = null)
        {
            Func<AcadEntity, bool> where;
            switch (Mode)
            {
                case AcSelect.acSelectionSetAll: where = e => true; break;
                case AcSelect.acSelectionSetLast: where = e => e == doc.Last; break;
                case AcSelect.acSelectionSetPrevious: where = e => doc.Previous.Contains(e); break;
                case AcSelect.acSelectionSetWindow:
                case AcSelect.acSelectionSetCrossing:
                    P3 a = P3.Of(Point1), b = P3.Of(Point2);
                    var box = new List<P3> { new P3(Math.Min(a.X, b.X), Math.Min(a.Y, b.Y), 0), new P3(Math.Max(a.X, b.X), Math.Min(a.Y, b.Y), 0), new P3(Math.Max(a.X, b.X), Math.Max(a.Y, b.Y), 0), new P3(Math.Min(a.X, b.X), Math.Max(a.Y, b.Y), 0) };
                    where = Selection.ByArea(doc, box, Mode == AcSelect.acSelectionSetCrossing); break;
                default: throw Geo.Invalid("selection mode for Select");
            }
            Take(where, FilterType, FilterData);
        }
        public void SelectByPolygon(AcSelect Mode, object PointsList, object FilterType = null, object FilterData = null)
        {
            var c = P3.Numbers(PointsList);
            var poly = Enumerable.Range(0, c.Count / 3).Select(i => new P3(c[3 * i], c[3 * i + 1], 0)).ToList();
            if (poly.Count < 2) throw Geo.Invalid("points list");
            switch (Mode)
            {
                case AcSelect.acSelectionSetFence: Take(e => Selection.Visible(doc, e) && Selection.Crosses(e, poly, false), FilterType, FilterData); break;
                case AcSelect.acSelectionSetWindowPolygon:
                case AcSelect.acSelectionSetCrossingPolygon: Take(Selection.ByArea(doc, poly, Mode == AcSelect.acSelectionSetCrossingPolygon), FilterType, FilterData); break;
                default: throw Geo.Invalid("selection mode for SelectByPolygon");
            }
        }
        void Take(Func<AcadEntity, bool> where, object types, object data)
        {
            var codes = types is Array t ? t.Cast<object>().Select(Convert.ToInt16).ToArray() : new short[0];
            var vals = data is Array d ? d.Cast<object>().ToArray() : new object[0];
            if (codes.Length != vals.Length) throw Geo.Invalid("filter");
            foreach (AcadEntity e in doc.ModelSpace.Items.ToList())
                if (!Items.Contains(e) && doc.Layers.Find(e.layer)?.Freeze != true && where(e) && Selection.Filter(e, codes, vals)) Items.Add(e);
            doc.Previous = Items.ToList();
        }
    }

    internal static class Selection
    {
        internal static bool Visible(AcadDocument d, AcadEntity e) { AcadLayer l = d.Layers.Find(e.layer); return l == null || (l.LayerOn && !l.Freeze); }
        static List<P3> Flat(AcadEntity e)
        {
            var pts = new List<P3>();
            foreach (Seg s in e.Segs())
            {
                if (s.Infinite) { P3 d = (s.B - s.A) * 1e9; pts.Add(s.A - d); pts.Add(s.A + d); continue; }
                s.Sample(pts); pts.Add(s.B);
            }
            return pts.Select(p => new P3(p.X, p.Y, 0)).ToList();
        }
        /// <summary>Window: every point of the entity inside; crossing: any point inside or any edge across.</summary>
        internal static Func<AcadEntity, bool> ByArea(AcadDocument d, List<P3> poly, bool crossing) => e =>
        {
            if (!Visible(d, e)) return false;
            var pts = Flat(e);
            if (pts.Count == 0) return false;
            if (!crossing) return !e.Segs().Any(s => s.Infinite) && pts.All(p => Geo.Inside(poly, P3.ZAxis, p));
            return pts.Any(p => Geo.Inside(poly, P3.ZAxis, p)) || Crosses(e, poly, true);
        };
        internal static bool Crosses(AcadEntity e, List<P3> line, bool closed)
        {
            var pts = Flat(e); bool infinite = e.Segs().Any(s => s.Infinite);
            for (int i = 0; i + 1 < pts.Count; i += infinite ? 2 : 1)
                for (int j = 0; j < (closed ? line.Count : line.Count - 1); j++)
                    if (Cross(pts[i], pts[i + 1], line[j], line[(j + 1) % line.Count])) return true;
            return false;
        }
        static double Side(P3 a, P3 b, P3 p) => (b.X - a.X) * (p.Y - a.Y) - (b.Y - a.Y) * (p.X - a.X);
        static bool Cross(P3 a, P3 b, P3 c, P3 d) =>
            Side(a, b, c) * Side(a, b, d) <= 0 && Side(c, d, a) * Side(c, d, b) <= 0 &&
            Math.Max(a.X, b.X) >= Math.Min(c.X, d.X) && Math.Max(c.X, d.X) >= Math.Min(a.X, b.X) &&
            Math.Max(a.Y, b.Y) >= Math.Min(c.Y, d.Y) && Math.Max(c.Y, d.Y) >= Math.Min(a.Y, b.Y);
        internal static double Distance2D(AcadEntity e, P3 p)
        {
            var pts = Flat(e); p = new P3(p.X, p.Y, 0);
            if (pts.Count == 1) return (pts[0] - p).Len;
            double best = double.MaxValue;
            for (int i = 0; i + 1 < pts.Count; i++) best = Math.Min(best, Geo.DistToSegs(new List<P3> { pts[i], pts[i + 1] }, p));
            return best;
        }

        internal static bool Filter(AcadEntity e, short[] codes, object[] vals) { int i = 0; return Group(e, codes, vals, ref i, null, "AND"); }
        static bool Group(AcadEntity e, short[] c, object[] v, ref int i, string closer, string op)
        {
            var results = new List<bool>();
            while (i < c.Length)
            {
                if (c[i] == -4)
                {
                    string s = Convert.ToString(v[i]).Trim().ToUpperInvariant(); i++;
                    if (s == closer) break;
                    if (!s.StartsWith("<")) throw Geo.Invalid("filter operator " + s);
                    results.Add(Group(e, c, v, ref i, s.Substring(1) + ">", s.Substring(1)));
                }
                else { results.Add(Leaf(e, c[i], v[i])); i++; }
            }
            switch (op)
            {
                case "OR": return results.Any(x => x);
                case "XOR": return results.Count(x => x) == 1;
                case "NOT": return !results.All(x => x);
                default: return results.All(x => x);
            }
        }
        static bool Leaf(AcadEntity e, short code, object val)
        {
            // Only group codes 0, 1, 2, 8, 62 and 1001 are tested here, and any other code throws.
            // AutoCAD's selection filters accept many other DXF group codes, such as 10 for points
            // and 40 for real values.
            switch (code)
            {
                case 0: return Wild(e.DxfName, val);
                case 8: return Wild(e.layer, val);
                case 1: return e is AcadText t && Wild(t.TextString, val);
                case 2: return e is AcadBlockReference r && Wild(r.Name, val);
                case 62: return (int)e.color == Convert.ToInt32(val);
                case 1001: return e.HasXData(Convert.ToString(val));
                default: throw Geo.Invalid("filter code " + code);
            }
        }
        internal static bool Wild(string name, object pattern)
        {
            foreach (string part in Convert.ToString(pattern).Split(','))
            {
                bool not = part.StartsWith("~"); string p = not ? part.Substring(1) : part;
                // Only * ? # @ and a leading ~ act as wild cards here. AutoCAD also treats . [ ] -
                // and the backquote escape as wild-card syntax, but this stub escapes them so they
                // match only themselves.
                string rx = "^" + string.Concat(p.Select(ch => ch == '*' ? ".*" : ch == '?' ? "." : ch == '#' ? "[0-9]" : ch == '@' ? "[A-Za-z]" : Regex.Escape(ch.ToString()))) + "$";
                if (Regex.IsMatch(name ?? "", rx, RegexOptions.IgnoreCase) != not) return true;
            }
            return false;
        }
    }
}
