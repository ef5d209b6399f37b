// Stand-in for AutoCAD's COM interop (AutoCAD is a host program that cannot run here): the
// stand-in's own drawing file. SaveAs writes the drawing as DXF-style group codes (a "999"
// line first says it is the stand-in's file): layers, plain blocks and entities with handle (5),
// layer (8), colour (62), linetype (6), lineweight (370) and XData (1001 application, then its
// codes). Lines, construction lines, circles, arcs, texts, polylines, 3D faces, dimensions and
// block references keep their geometry; regions, solids, leaders, tables and images are left out.
// Documents.Open reads back only such a file; any other file opens as an empty drawing.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using Autodesk.AutoCAD.Interop.Common;

namespace Autodesk.AutoCAD.Interop
{
    internal static class DrawingFile
    {
        const string Mark = "MelnoNix AutoCAD stand-in drawing (not written by AutoCAD)";
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        public static void Write(AcadDocument d, string path)
        {
            var w = new StringWriter(Inv);
            Action<int, object> g = (c, v) => w.Write(c + "\n" + (v is double x ? x.ToString("R", Inv) : Convert.ToString(v, Inv)) + "\n");
            Action<P3, int> pt = (p, b) => { g(10 + b, p.X); g(20 + b, p.Y); g(30 + b, p.Z); };
            Action<AcadEntity> ent = e =>
            {
                if (!Geometry(e, g, pt, true)) return;
                e.GetXData("", out object t, out object v);
                var vs = (object[])v; var ts = (short[])t;
                // Each XData value takes a single group here. A point (codes 1010 to 1013) is
                // written as its numbers joined by commas on one line, whereas DXF gives the X, Y
                // and Z of an XData point their own codes (1010, 1020, 1030). XValue splits the
                // joined numbers again on reading.
                for (int i = 0; i < (ts?.Length ?? 0); i++) g(ts[i], vs[i] is Array a ? string.Join(",", a.Cast<object>().Select(o => Convert.ToDouble(o).ToString("R", Inv))) : vs[i]);
                Geometry(e, g, pt, false);
            };
            g(999, Mark);
            g(0, "SECTION"); g(2, "TABLES"); g(0, "TABLE"); g(2, "LTYPE");
            foreach (string n in d.Linetypes.Names.Skip(3)) { g(0, "LTYPE"); g(2, n); }
            g(0, "ENDTAB"); g(0, "TABLE"); g(2, "LAYER");
            foreach (AcadLayer l in d.Layers.List)
            {
                g(0, "LAYER"); g(5, l.Handle); g(2, l.Name); g(62, (l.LayerOn ? 1 : -1) * (int)l.color);
                g(70, (l.Freeze ? 1 : 0) | (l.Lock ? 4 : 0)); g(6, l.Linetype); g(370, (int)l.Lineweight);
            }
            g(0, "ENDTAB"); g(0, "ENDSEC");
            g(0, "SECTION"); g(2, "BLOCKS");
            foreach (AcadBlock b in d.Blocks.List.Where(b => !(b is AcadModelSpace)))
            {
                g(0, "BLOCK"); g(5, b.Handle); g(2, b.Name); pt(b.origin, 0);
                foreach (AcadEntity e in b.Items) ent(e);
                g(0, "ENDBLK");
            }
            g(0, "ENDSEC");
            g(0, "SECTION"); g(2, "ENTITIES");
            foreach (AcadEntity e in d.ModelSpace.Items) ent(e);
            g(0, "ENDSEC"); g(0, "EOF");
            File.WriteAllText(path, w.ToString());
        }

        /// <summary>Writes the entity's head and geometry (head = true), or what follows its XData
        /// (the vertices of a polyline); false for an entity this file leaves out.</summary>
        static bool Geometry(AcadEntity e, Action<int, object> g, Action<P3, int> pt, bool head)
        {
            Action<string> start = n => { g(0, n); g(5, e.Handle); g(100, e.ObjectName); g(8, e.Layer); g(62, (int)e.color); g(6, e.Linetype); g(370, (int)e.Lineweight); };
            if (!head)
            {
                if (e is AcadLWPolyline p)
                    for (int i = 0; i < p.xy.Count / 2; i++) { g(0, "VERTEX"); g(8, e.Layer); pt(new P3(p.xy[2 * i], p.xy[2 * i + 1], p.elevation), 0); g(42, p.bulges[i]); }
                else if (e is AcadPolyline q)
                    foreach (P3 v in q.pts) { g(0, "VERTEX"); g(8, e.Layer); pt(v, 0); g(70, 32); }
                if (e is AcadLWPolyline || e is AcadPolyline) g(0, "SEQEND");
                return true;
            }
            if (e is AcadLine l) { start("LINE"); pt(l.s, 0); pt(l.e, 1); }
            else if (e is AcadXline x) { start("XLINE"); pt(x.b, 0); pt(x.d, 1); }
            else if (e is AcadCurveArc c)
            {
                // The centre is written as the world point that At measures from, whereas DXF
                // gives a circle's or arc's centre in its object coordinate system. A circle here
                // also gets start and end angles (50, 51), which DXF writes only for arcs. Read
                // uses them for circles too when it rebuilds the Seg.
                start(e is AcadArc ? "ARC" : "CIRCLE"); pt(c.g.C, 0); g(40, c.g.R); pt(c.g.N, 200);
                g(50, c.g.StartAngle * 180 / Math.PI); g(51, (c.g.StartAngle + c.g.Sweep) * 180 / Math.PI);
            }
            else if (e is AcadText t) { start("TEXT"); pt(t.at, 0); g(40, t.Height); g(1, t.TextString); g(50, t.Rotation * 180 / Math.PI); g(41, t.ScaleFactor); g(7, t.StyleName); }
            else if (e is AcadLWPolyline p) { start("POLYLINE"); g(66, 1); pt(new P3(0, 0, p.elevation), 0); g(70, p.closed ? 1 : 0); g(43, p.width); pt(p.normal, 200); }
            else if (e is AcadPolyline q) { start("POLYLINE"); g(66, 1); g(70, (q.closed ? 1 : 0) | 8); }
            else if (e is Acad3DFace f) { start("3DFACE"); for (int i = 0; i < 4; i++) pt(f.pts[i], i); }
            else if (e is AcadDimRotated m) { start("DIMENSION"); pt(m.loc, 0); pt(m.p1, 3); pt(m.p2, 4); g(50, m.Rotation * 180 / Math.PI); g(140, m.TextHeight); g(1, m.TextOverride); }
            else if (e is AcadBlockReference r) { start("INSERT"); g(2, r.Name); pt(P3.Of(r.InsertionPoint), 0); g(41, r.XScaleFactor); g(42, r.YScaleFactor); g(43, r.ZScaleFactor); g(50, r.Rotation * 180 / Math.PI); }
            else return false;
            return true;
        }

        /// <summary>Reads a file Write wrote into the (new, empty) drawing; false for any other file.</summary>
        public static bool Read(AcadDocument d, string path)
        {
            string[] lines;
            try { lines = File.Exists(path) ? File.ReadAllLines(path) : null; } catch (IOException) { return false; }
            if (lines == null || lines.Length < 2 || lines[0].Trim() != "999" || lines[1] != Mark) return false;
            var items = new List<KeyValuePair<int, string>>();
            for (int i = 0; i + 1 < lines.Length; i += 2) items.Add(new KeyValuePair<int, string>(int.Parse(lines[i].Trim(), Inv), lines[i + 1]));
            // handles given while reading (then replaced) start past every handle of the file
            int max = items.Where(k => k.Key == 5).Select(k => int.Parse(k.Value, NumberStyles.HexNumber, Inv)).DefaultIfEmpty(0).Max();
            d.next = Math.Max(d.next, max + 1);
            AcadBlock owner = d.ModelSpace;
            Action<AcadObject, string> keep = (o, h) =>
            {
                if (d.Handles.TryGetValue(o.handle, out AcadObject old) && old == o) d.Handles.Remove(o.handle);
                o.handle = h; if (!(o is AcadLayer)) d.Handles[h] = o;
            };
            for (int i = 0; i < items.Count; i++)
            {
                if (items[i].Key != 0) continue;
                string type = items[i].Value;
                int end = i + 1; while (end < items.Count && items[end].Key != 0) end++;
                var grp = items.Skip(i + 1).Take(end - i - 1).ToList();
                Func<int, string> s = c => grp.FirstOrDefault(k => k.Key == c).Value;
                Func<int, double> n = c => s(c) == null ? 0 : double.Parse(s(c), Inv);
                Func<int, P3> p = c => new P3(n(c), n(c + 10), n(c + 20));
                if (type == "LTYPE") { if (!d.Linetypes.Has(s(2))) d.Linetypes.Names.Add(s(2)); continue; }
                if (type == "LAYER")
                {
                    AcadLayer l = d.Layers.Add(s(2)); keep(l, s(5));
                    l.color = (AcColor)Math.Abs((int)n(62)); l.LayerOn = n(62) >= 0; l.Freeze = ((int)n(70) & 1) != 0; l.Lock = ((int)n(70) & 4) != 0;
                    l.Linetype = s(6); l.Lineweight = (ACAD_LWEIGHT)(int)n(370);
                    continue;
                }
                if (type == "BLOCK") { owner = d.Blocks.Add(p(10).A3, s(2)); keep(owner, s(5)); continue; }
                if (type == "ENDBLK") { owner = d.ModelSpace; continue; }
                AcadEntity e;
                switch (type)
                {
                    case "LINE": e = new AcadLine(p(10), p(11)); break;
                    case "XLINE": e = new AcadXline(p(10), p(10) + p(11)); break;
                    case "CIRCLE": e = new AcadCircle(p(10), n(40)); break;
                    case "ARC": e = new AcadArc(p(10), n(40), 0, 1); break;
                    case "TEXT": e = new AcadText(s(1), p(10), n(40), d) { Rotation = n(50) * Math.PI / 180, ScaleFactor = n(41) }; break;
                    case "3DFACE": e = new Acad3DFace(new[] { p(10), p(11), p(12), p(13) }); break;
                    case "DIMENSION": e = new AcadDimRotated(p(13), p(14), p(10), n(50) * Math.PI / 180) { TextHeight = n(140), TextOverride = s(1) ?? "" }; break;
                    case "INSERT": e = new AcadBlockReferenceClass(d.Blocks.Find(s(2)), p(10), n(41), n(42), n(43), n(50) * Math.PI / 180); break;
                    case "POLYLINE":
                        {
                            var v = new List<P3>(); var b = new List<double>(); int k = end;
                            for (; k < items.Count && !(items[k].Key == 0 && items[k].Value == "SEQEND"); k++)
                            {
                                if (items[k].Key == 10) v.Add(new P3(double.Parse(items[k].Value, Inv), 0, 0));
                                else if (items[k].Key == 20) v[v.Count - 1] = new P3(v[v.Count - 1].X, double.Parse(items[k].Value, Inv), 0);
                                else if (items[k].Key == 30) v[v.Count - 1] = new P3(v[v.Count - 1].X, v[v.Count - 1].Y, double.Parse(items[k].Value, Inv));
                                else if (items[k].Key == 42) b.Add(double.Parse(items[k].Value, Inv));
                            }
                            if (s(100) == "AcDbPolyline")
                                e = new AcadLWPolyline(v.SelectMany(q => new[] { q.X, q.Y }).ToList()) { bulges = b, closed = ((int)n(70) & 1) != 0, elevation = n(30), width = n(43), normal = p(210) };
                            else
                            {
                                var c = v.SelectMany(q => q.A3).ToList();
                                e = s(100) == "AcDb3dPolyline" ? new Acad3DPolyline(c) : new AcadPolyline(c);
                                ((AcadPolyline)e).closed = ((int)n(70) & 1) != 0;
                            }
                            break;
                        }
                    default: continue;
                }
                if (e is AcadCurveArc a)
                {
                    double sa = n(50) * Math.PI / 180, sweep = (n(51) - n(50)) * Math.PI / 180;
                    a.g = Seg.Arc(p(10), p(210), n(40), sa, sweep);
                }
                owner.Append(e, s(8)); keep(e, s(5));
                e.color = (ACAD_COLOR)(int)n(62); e.Linetype = s(6); e.Lineweight = (ACAD_LWEIGHT)(int)n(370);
                if (e is AcadText t && s(7) != null) { d.TextStyles.Add(s(7)); t.StyleName = s(7); }
                var xd = grp.SkipWhile(k => k.Key != 1001).ToList();
                if (xd.Count > 0)
                    e.SetXData(xd.Select(k => (short)k.Key).ToArray(), xd.Select(k => XValue(k.Key, k.Value)).ToArray());
            }
            return true;
        }

        static object XValue(int code, string v)
        {
            if (code >= 1010 && code <= 1013) return v.Split(',').Select(x => double.Parse(x, Inv)).ToArray();
            if (code >= 1040 && code <= 1042) return double.Parse(v, Inv);
            if (code == 1070) return short.Parse(v, Inv);
            if (code == 1071) return int.Parse(v, Inv);
            return v;
        }
    }
}
