// Stand-in for AutoCAD's COM interop (AutoCAD is a host program that cannot run here):
// the application, its documents, selection sets and the user's picks. Picks come only from
// AcadPicks, filled by a test or a try (or from the file named by ACAD_STUB_PICKS); when it
// runs dry a pick fails with a COMException, as AutoCAD does when the user presses Esc.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using Autodesk.AutoCAD.Interop.Common;

namespace Autodesk.AutoCAD.Interop
{
    public class AcadApplication : IAcadApplication
    {
        AcadDocument active; bool quit;
        public AcadApplication() { Documents = new AcadDocuments(this); active = Documents.Add(); AcadPicks.LoadFromEnvironment(); }
        public AcadDocuments Documents { get; }
        public AcadApplication Application => Live(this);
        public AcadDocument ActiveDocument
        {
            get => Live(active) ?? throw Geo.Fail("No document is open");
            set => active = Documents.List.Contains(value) ? value : throw Geo.Invalid("document");
        }
        /// <summary>Dotted release number: major version before the first dot.</summary>
        public string Version => "18.0s";
        public bool Visible { get; set; }
        public AcWindowState WindowState { get; set; } = AcWindowState.acNorm;
        public object GetInterfaceObject(string ProgID)
        {
            if (ProgID == "AutoCAD.AcCmColor." + Version.Substring(0, Version.IndexOf('.'))) return new AcadAcCmColor();
            throw Geo.Fail("Problem in loading application " + ProgID);
        }
        /// <summary>After Quit every call to the application fails, as with a server that is gone.</summary>
        public void Quit() { quit = true; Documents.List.Clear(); active = null; }
        public void ZoomAll() => ActiveDocument.Zoom();
        public void ZoomExtents() => ActiveDocument.Zoom();
        internal T Live<T>(T x) => quit ? throw new COMException("The RPC server is unavailable.", unchecked((int)0x800706BA)) : x;
        internal void Activate(AcadDocument d) => active = d;
    }

    public class AcadDocuments : IEnumerable
    {
        readonly AcadApplication app; internal readonly List<AcadDocument> List = new List<AcadDocument>();
        internal AcadDocuments(AcadApplication a) { app = a; }
        public int Count => List.Count;
        public AcadDocument Item(object Index) => Index is string s ? List.First(d => d.Name.Equals(s, StringComparison.OrdinalIgnoreCase)) : List[Convert.ToInt32(Index)];
        public IEnumerator GetEnumerator() => List.ToArray().GetEnumerator();
        public AcadDocument Add(object TemplateName = null) => Open("Drawing" + (List.Count + 1) + ".dwg");
        /// <summary>Opens a drawing the stand-in saved, or else an empty drawing named after the file,
        /// and makes it the active one.</summary>
        public AcadDocument Open(string Name, object ReadOnly = null, object Password = null)
        {
            var d = new AcadDocument(app, app.Live(Name)); DrawingFile.Read(d, Name); List.Add(d); app.Activate(d); return d;
        }
    }

    public class AcadDocument : IAcadDocument
    {
        internal int next = 0x20;
        internal readonly Dictionary<string, AcadObject> Handles = new Dictionary<string, AcadObject>(StringComparer.OrdinalIgnoreCase);
        internal readonly List<string> RegApps = new List<string> { "ACAD" };
        internal List<AcadEntity> Previous = new List<AcadEntity>();
        internal AcadEntity Last;
        internal double[] View;
        AcadLayer activeLayer; AcadViewport viewport = new AcadViewport();

        internal AcadDocument(AcadApplication app, string fullName)
        {
            Application = app; Rename(fullName);
            Layers = new AcadLayers { Doc = this }; activeLayer = Layers.Add("0");
            Linetypes = new AcadLineTypes { Doc = this };
            TextStyles = new AcadTextStyles { Doc = this }; TextStyles.Add("Standard");
            Blocks = new AcadBlocks { Doc = this }; Groups = new AcadGroups { Doc = this };
            ModelSpace = new AcadModelSpace { Doc = this, Name = "*Model_Space" }; Blocks.List.Add(ModelSpace);
            SelectionSets = new AcadSelectionSets(this); Utility = new AcadUtility(this);
        }
        void Rename(string fullName)
        {
            int cut = fullName.LastIndexOfAny(new[] { '\\', '/' });
            Name = fullName.Substring(cut + 1); Path = cut < 0 ? "" : fullName.Substring(0, cut); FullName = fullName;
        }
        public AcadApplication Application { get; }
        public string Name { get; private set; }
        public string Path { get; private set; }
        public string FullName { get; private set; }
        public AcadModelSpace ModelSpace { get; }
        public AcadBlocks Blocks { get; }
        public AcadLayers Layers { get; }
        public AcadLineTypes Linetypes { get; }
        public AcadTextStyles TextStyles { get; }
        public AcadGroups Groups { get; }
        public AcadSelectionSets SelectionSets { get; }
        public AcadUtility Utility { get; }
        public AcadDatabasePreferences Preferences { get; } = new AcadDatabasePreferences();
        public AcadLayer ActiveLayer
        {
            get => activeLayer;
            set => activeLayer = value != null && Layers.List.Contains(value) && !value.Freeze ? value : throw Geo.Fail("Cannot make that layer current");
        }
        public AcadViewport ActiveViewport { get => viewport; set => viewport = value ?? throw Geo.Invalid("viewport"); }

        internal string NewHandle() => (next++).ToString("X");
        internal void Register(AcadEntity e)
        {
            e.handle = NewHandle(); Handles[e.handle] = e;
            if (e.Owner == ModelSpace) Last = e;
        }
        internal void Forget(AcadObject o)
        {
            Handles.Remove(o.handle);
            if (o is AcadEntity e)
            {
                e.Owner?.Items.Remove(e);
                foreach (AcadGroup g in Groups.List) g.Items.Remove(e);
                // A selection set keeps its erased entities, as AutoCAD's does: its count and
                // indices stay while a loop over it deletes some of them.
                if (Last == e) Last = ModelSpace.Items.LastOrDefault();
            }
        }
        internal IEnumerable<AcadEntity> AllEntities() => Blocks.List.SelectMany(b => b.Items);
        public object HandleToObject(string Handle) => Handles.TryGetValue(Handle ?? "", out AcadObject o) ? o : throw Geo.Fail("Unknown handle " + Handle);
        public void Regen(AcRegenType WhichViewports) { }
        internal void Zoom()
        {
            var pts = new List<P3>();
            foreach (AcadEntity e in ModelSpace.Items.Where(x => !(x is AcadXline))) { e.Extents(out P3 l, out P3 h); pts.Add(l); pts.Add(h); }
            AcadEntity.Box(pts, out P3 lo, out P3 hi); View = new[] { lo.X, lo.Y, hi.X, hi.Y };
        }
        /// <summary>Drops blocks, layers and text styles that nothing uses.</summary>
        public void PurgeAll()
        {
            var all = AllEntities().ToList();
            Blocks.List.RemoveAll(b => !(b is AcadModelSpace) && !all.OfType<AcadBlockReference>().Any(r => r.Block == b));
            all = AllEntities().ToList();
            Layers.List.RemoveAll(l => l.name != "0" && l != activeLayer && !all.Any(e => e.layer.Equals(l.name, StringComparison.OrdinalIgnoreCase)));
            TextStyles.List.RemoveAll(s => s.Name != "Standard" && !all.OfType<AcadText>().Any(t => t.StyleName.Equals(s.Name, StringComparison.OrdinalIgnoreCase)));
        }
        /// <summary>Only SCALE (of ALL, about a base point, by a factor) changes the drawing; other commands are view commands.</summary>
        public void SendCommand(string Command)
        {
            string[] t = Command.Split(new[] { ' ', '\n', '\r' });
            if (t.Length == 0 || !t[0].Equals("SCALE", StringComparison.OrdinalIgnoreCase) || t.Length < 2 || !t[1].Equals("ALL", StringComparison.OrdinalIgnoreCase)) return;
            var rest = t.Skip(2).Where(x => x != "").ToList();
            if (rest.Count < 2) throw Geo.Invalid("command " + Command);
            P3 b = P3.Of(rest[0].Split(',').Select(x => double.Parse(x, CultureInfo.InvariantCulture)).ToArray());
            double f = double.Parse(rest[1], CultureInfo.CurrentCulture);
            foreach (AcadEntity e in ModelSpace.Items.ToList()) e.ScaleEntity(b.A3, f);
        }
        /// <summary>Writes the drawing in the stand-in's own file form (DrawingFile), whatever the
        /// format asked for, and takes the new name.</summary>
        public void SaveAs(string FullFileName, object SaveAsType = null, object vSecurityParams = null)
        {
            DrawingFile.Write(this, FullFileName);
            Rename(FullFileName);
        }
    }

    public class AcadUtility : IAcadUtility
    {
        readonly AcadDocument doc;
        internal AcadUtility(AcadDocument d) { doc = d; }
        /// <summary>The next point of the pick queue.</summary>
        public dynamic GetPoint(object Point = null, object Prompt = null) => AcadPicks.Next(Prompt).Point(doc, Prompt).A3;
        /// <summary>The next queued entity, or the entity under the next queued point.</summary>
        public void GetEntity(out object Object, out object PickedPoint, object Prompt = null)
        {
            AcadPicks.Pick p = AcadPicks.Next(Prompt);
            AcadEntity e = p.Entity(doc);
            Object = e; PickedPoint = (p.At ?? e.Segs().FirstOrDefault()?.Mid ?? P3.Zero).A3;
        }
        /// <summary>A queued distance, or the distance to the next queued point from the base point
        /// (from one more queued point when no base point is given).</summary>
        public double GetDistance(object Point = null, object Prompt = null)
        {
            AcadPicks.Pick p = AcadPicks.Next(Prompt);
            if (p.Distance.HasValue) return p.Distance.Value;
            P3 a = Point is Array ? P3.Of(Point) : p.Point(doc, Prompt);
            P3 b = Point is Array ? p.Point(doc, Prompt) : AcadPicks.Next(Prompt).Point(doc, Prompt);
            return (b - a).Len;
        }
    }

    /// <summary>The user's picks, in order. Tests and tries fill it; ACAD_STUB_PICKS may name a
    /// file of picks, one a line: "point x,y[,z]", "entity x,y[,z]" (the entity under that point),
    /// "handle H" (the entity with that handle), "distance d"; '#' starts a comment.</summary>
    public static class AcadPicks
    {
        public const string EnvironmentVariable = "ACAD_STUB_PICKS";
        static readonly Queue<Pick> queue = new Queue<Pick>();
        static string loaded;

        public static int Count => queue.Count;
        public static void Clear() => queue.Clear();
        public static void AddPoint(double x, double y, double z = 0) => queue.Enqueue(new Pick { At = new P3(x, y, z) });
        public static void AddEntity(AcadEntity entity) => queue.Enqueue(new Pick { Picked = entity ?? throw new ArgumentNullException(nameof(entity)) });
        public static void AddEntityAt(double x, double y, double z = 0) => queue.Enqueue(new Pick { At = new P3(x, y, z), WantsEntity = true });
        public static void AddHandle(string handle) => queue.Enqueue(new Pick { Handle = handle });
        public static void AddDistance(double d) => queue.Enqueue(new Pick { Distance = d });

        internal static void LoadFromEnvironment()
        {
            string file = Environment.GetEnvironmentVariable(EnvironmentVariable);
            if (string.IsNullOrEmpty(file) || file == loaded) return;
            loaded = file;
            foreach (string raw in File.ReadAllLines(file))
            {
                string line = raw.Split('#')[0].Trim(); if (line == "") continue;
                string[] kv = line.Split(new[] { ' ', '\t' }, 2, StringSplitOptions.RemoveEmptyEntries);
                string arg = kv.Length > 1 ? kv[1].Trim() : "";
                Func<double[]> xyz = () => arg.Split(',').Select(v => double.Parse(v, CultureInfo.InvariantCulture)).Concat(new[] { 0.0 }).ToArray();
                switch (kv[0].ToLowerInvariant())
                {
                    case "point": { var c = xyz(); AddPoint(c[0], c[1], c[2]); break; }
                    case "entity": { var c = xyz(); AddEntityAt(c[0], c[1], c[2]); break; }
                    case "handle": AddHandle(arg); break;
                    case "distance": AddDistance(double.Parse(arg, CultureInfo.InvariantCulture)); break;
                    default: throw new FormatException(file + ": unknown pick \"" + line + "\"");
                }
            }
        }

        internal static Pick Next(object prompt)
        {
            if (queue.Count == 0) throw new COMException("User input cancelled (Esc): " + prompt, unchecked((int)0x80004005));
            return queue.Dequeue();
        }

        internal sealed class Pick
        {
            public P3? At; public AcadEntity Picked; public string Handle; public double? Distance; public bool WantsEntity;
            public P3 Point(AcadDocument d, object prompt) => At ?? throw new COMException("A point was asked for (" + prompt + ") but the next pick is not one", unchecked((int)0x80004005));
            /// <summary>The entity itself, by handle, or the nearest one within 1/200 of the drawing's size of the point.</summary>
            public AcadEntity Entity(AcadDocument d)
            {
                if (Picked != null) return Picked;
                if (Handle != null) return d.HandleToObject(Handle) as AcadEntity ?? throw Geo.Fail("Handle " + Handle + " is no entity");
                if (At == null) throw Geo.Fail("An entity was asked for but the next pick is a distance");
                P3 p = At.Value; d.Zoom();
                double size = Math.Max(Math.Abs(d.View[2] - d.View[0]), Math.Abs(d.View[3] - d.View[1])), tol = Math.Max(size / 200, 1e-6);
                AcadEntity best = null; double bestD = tol;
                foreach (AcadEntity e in d.ModelSpace.Items.AsEnumerable().Reverse())
                {
                    if (!Selection.Visible(d, e)) continue;
                    double dist = Selection.Distance2D(e, p);
                    if (dist <= bestD) { best = e; bestD = dist; }
                }
                return best ?? throw Geo.Fail("Nothing picked at " + p.X + "," + p.Y);
            }
        }
    }
}
