// Stand-in for AutoCAD's COM interop (AutoCAD is a host program that cannot run here):
// the in-memory drawing - objects, entities with their shared behaviour, blocks (model space
// is one), and the drawing's tables (layers, blocks, groups, text styles, linetypes).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace Autodesk.AutoCAD.Interop.Common
{
    /// <summary>
    /// Holds the drawing in memory. Each object carries its document link and handle. Entities add
    /// the shared properties and the edits (move, rotate, scale, mirror, array), and each edit runs
    /// through the subclass's Transform with one affine map. A block appends entities and registers
    /// them with the document. Symbol tables hold layers, blocks, groups and text styles and look
    /// them up by name without regard to case. Deleting an object marks it erased and tells the
    /// document to forget it; layers and blocks first refuse deletion while they are in use.
    /// </summary>
    public class AcadObject
    {
        internal AcadDocument Doc;
        internal string handle = "";
        internal bool Erased;
        public string Handle => handle;
        public virtual string ObjectName => "AcDbObject";
        public AcadDocument Document => Doc;
        public virtual void Delete()
        {
            if (Erased) throw Geo.Fail("Object was erased");
            Erased = true;
            Doc?.Forget(this);
        }
    }

    /// <summary>What every drawn entity has: layer, colour, line settings, XData, and the edits
    /// (copy, move, rotate, mirror, array) that act on its geometry through one affine map.</summary>
    public abstract class AcadEntity : AcadObject
    {
        internal AcadBlock Owner;
        internal string layer = "0";
        string linetype = "ByLayer";
        List<KeyValuePair<string, List<KeyValuePair<short, object>>>> xdata = new List<KeyValuePair<string, List<KeyValuePair<short, object>>>>();

        public string Layer
        {
            get => layer;
            set { AcadLayer l = Doc?.Layers.Find(value); if (Doc != null && l == null) throw Geo.Fail("Key not found: layer " + value); layer = l?.Name ?? value; }
        }
        public ACAD_COLOR color { get; set; } = ACAD_COLOR.acByLayer;
        public ACAD_LWEIGHT Lineweight { get; set; } = ACAD_LWEIGHT.acLnWtByLayer;
        /// <summary>
        /// TrueColor is stored apart from color here, so setting one leaves the other unchanged,
        /// whereas in AutoCAD both describe the entity's single colour.
        /// </summary>
        public AcadAcCmColor TrueColor { get; set; }
        public double LinetypeScale { get; set; } = 1;
        public bool Visible { get; set; } = true;
        public string Linetype
        {
            get => linetype;
            set { if (Doc != null && !Doc.Linetypes.Has(value)) throw Geo.Fail("Linetype " + value + " is not loaded"); linetype = value; }
        }

        internal abstract string DxfName { get; }
        internal abstract void Transform(Mat m);
        /// <summary>The entity's outline as pieces (used by selection, picks and IntersectWith).</summary>
        internal abstract List<Seg> Segs();
        internal virtual bool Enclosed => false;
        internal virtual void Extents(out P3 lo, out P3 hi) => Box(Geo.Sample(Segs(), false), out lo, out hi);
        internal static void Box(IEnumerable<P3> pts, out P3 lo, out P3 hi)
        {
            lo = new P3(double.MaxValue, double.MaxValue, double.MaxValue); hi = lo * -1;
            foreach (P3 p in pts)
            {
                lo = new P3(Math.Min(lo.X, p.X), Math.Min(lo.Y, p.Y), Math.Min(lo.Z, p.Z));
                hi = new P3(Math.Max(hi.X, p.X), Math.Max(hi.Y, p.Y), Math.Max(hi.Z, p.Z));
            }
            if (lo.X > hi.X) lo = hi = P3.Zero;
        }
        protected virtual void CopyParts() { }

        internal AcadEntity CloneInto(AcadBlock owner)
        {
            var e = (AcadEntity)MemberwiseClone();
            e.xdata = xdata.Select(k => new KeyValuePair<string, List<KeyValuePair<short, object>>>(k.Key, k.Value.ToList())).ToList();
            e.CopyParts();
            return owner == null ? e : owner.Append(e, layer);
        }

        public dynamic Copy() => CloneInto(Owner);
        public void Move(object FromPoint, object ToPoint) => Transform(Mat.Move(P3.Of(ToPoint) - P3.Of(FromPoint)));
        public void Rotate(object BasePoint, double RotationAngle) => Transform(Mat.Rotate(P3.Of(BasePoint), P3.ZAxis, RotationAngle));
        public void Rotate3D(object Point1, object Point2, double RotationAngle)
        {
            P3 a = P3.Of(Point1), b = P3.Of(Point2);
            if ((b - a).Len < 1e-12) throw Geo.Invalid("axis");
            Transform(Mat.Rotate(a, b - a, RotationAngle));
        }
        public void ScaleEntity(object BasePoint, double ScaleFactor)
        {
            if (ScaleFactor <= 0) throw Geo.Invalid("scale factor");
            Transform(Mat.ScaleAbout(P3.Of(BasePoint), ScaleFactor, ScaleFactor, ScaleFactor));
        }
        public dynamic Mirror(object Point1, object Point2)
        {
            AcadEntity c = CloneInto(Owner);
            c.Transform(Mat.Mirror(P3.Of(Point1), P3.Of(Point2)));
            return c;
        }
        /// <summary>Copies turned about CenterPoint; the original counts as the first of NumberOfObjects.</summary>
        public dynamic ArrayPolar(int NumberOfObjects, double AngleToFill, object CenterPoint)
        {
            if (NumberOfObjects < 2) throw Geo.Invalid("number of objects");
            bool full = Math.Abs(AngleToFill) >= 2 * Math.PI - 1e-9;
            double step = AngleToFill / (full ? NumberOfObjects : NumberOfObjects - 1);
            var r = new object[NumberOfObjects - 1];
            for (int i = 1; i < NumberOfObjects; i++)
            {
                AcadEntity c = CloneInto(Owner);
                c.Transform(Mat.Rotate(P3.Of(CenterPoint), P3.ZAxis, step * i));
                r[i - 1] = c;
            }
            return r;
        }
        public void GetBoundingBox(out object MinPoint, out object MaxPoint)
        {
            Extents(out P3 lo, out P3 hi);
            MinPoint = lo.A3; MaxPoint = hi.A3;
        }
        /// <summary>Flat x,y,z array of the points where this entity meets the other one.</summary>
        public dynamic IntersectWith(object IntersectObject, AcExtendOption option)
        {
            var other = IntersectObject as AcadEntity ?? throw Geo.Invalid("object");
            return Geo.Meet(Segs(), option == AcExtendOption.acExtendThisEntity || option == AcExtendOption.acExtendBoth,
                other.Segs(), option == AcExtendOption.acExtendOtherEntity || option == AcExtendOption.acExtendBoth);
        }

        /// <summary>XData: type codes and values; each 1001 code opens the group of an application name.</summary>
        public void SetXData(object XDataType, object XDataValue)
        {
            if (!(XDataType is Array t) || !(XDataValue is Array v) || t.Length != v.Length || t.Length == 0 || Convert.ToInt16(t.GetValue(0)) != 1001)
                throw Geo.Invalid("XData");
            for (int i = 0; i < t.Length; i++)
            {
                short code = Convert.ToInt16(t.GetValue(i)); object val = v.GetValue(i);
                if (code == 1001)
                {
                    string app = Convert.ToString(val);
                    if (Doc != null && !Doc.RegApps.Contains(app, StringComparer.OrdinalIgnoreCase)) Doc.RegApps.Add(app);
                    xdata.RemoveAll(k => string.Equals(k.Key, app, StringComparison.OrdinalIgnoreCase));
                    xdata.Add(new KeyValuePair<string, List<KeyValuePair<short, object>>>(app, new List<KeyValuePair<short, object>>()));
                }
                xdata[xdata.Count - 1].Value.Add(new KeyValuePair<short, object>(code, val));
            }
        }
        /// <summary>The XData of one application ("" for all); null outs when there is none.</summary>
        public void GetXData(string AppName, out object XDataType, out object XDataValue)
        {
            var items = xdata.Where(k => AppName == "" || string.Equals(k.Key, AppName, StringComparison.OrdinalIgnoreCase)).SelectMany(k => k.Value).ToList();
            XDataType = items.Count == 0 ? null : items.Select(k => k.Key).ToArray();
            XDataValue = items.Count == 0 ? null : items.Select(k => k.Value).ToArray();
        }
        public void GetXData(string AppName, out object XDataType, out object[] XDataValue)
        {
            GetXData(AppName, out XDataType, out object v);
            XDataValue = (object[])v;
        }
        internal bool HasXData(string app) => xdata.Any(k => string.Equals(k.Key, app, StringComparison.OrdinalIgnoreCase));

        /// <summary>Redraw requests: the in-memory drawing has nothing to redraw.</summary>
        public void Update() { }
        /// <summary>
        /// Does nothing here, while AutoCAD shows or clears the entity's highlight on screen.
        /// </summary>
        public void Highlight(bool HighlightFlag) { }
    }

    /// <summary>A block definition; model space is the block the drawing itself lives in.</summary>
    public class AcadBlock : AcadObject, IEnumerable
    {
        internal readonly List<AcadEntity> Items = new List<AcadEntity>();
        internal P3 origin;
        public string Name { get; set; }
        public override string ObjectName => "AcDbBlockTableRecord";
        public dynamic Origin { get => origin.A3; set => origin = P3.Of((object)value); }
        public int Count => Items.Count;
        public AcadEntity Item(object Index) => Items[Convert.ToInt32(Index)];
        public IEnumerator GetEnumerator() => Items.ToArray().GetEnumerator();

        internal AcadEntity Append(AcadEntity e, string layerName = null)
        {
            e.Owner = this; e.Doc = Doc; e.Erased = false;
            e.layer = layerName ?? Doc?.ActiveLayer.Name ?? "0";
            if (Doc != null) Doc.Register(e);
            Items.Add(e);
            return e;
        }
        T Add<T>(T e) where T : AcadEntity => (T)Append(e);

        public AcadLine AddLine(object StartPoint, object EndPoint) => Add(new AcadLine(P3.Of(StartPoint), P3.Of(EndPoint)));
        public AcadXline AddXline(object Point1, object Point2) => Add(new AcadXline(P3.Of(Point1), P3.Of(Point2)));
        public AcadCircle AddCircle(object Center, double Radius) => Add(new AcadCircle(P3.Of(Center), Radius));
        public AcadArc AddArc(object Center, double Radius, double StartAngle, double EndAngle) => Add(new AcadArc(P3.Of(Center), Radius, StartAngle, EndAngle));
        public AcadLWPolyline AddLightWeightPolyline(object VerticesList) => Add(new AcadLWPolyline(P3.Numbers(VerticesList)));
        public AcadPolyline AddPolyline(object VerticesList) => Add(new AcadPolyline(P3.Numbers(VerticesList)));
        public Acad3DPolyline Add3DPoly(object PointsArray) => Add(new Acad3DPolyline(P3.Numbers(PointsArray)));
        public Acad3DFace Add3DFace(object Point1, object Point2, object Point3, object Point4) => Add(new Acad3DFace(new[] { P3.Of(Point1), P3.Of(Point2), P3.Of(Point3), P3.Of(Point4) }));
        public AcadText AddText(string TextString, object InsertionPoint, double Height) => Add(new AcadText(TextString, P3.Of(InsertionPoint), Height, Doc));
        public AcadDimRotated AddDimRotated(object ExtLine1Point, object ExtLine2Point, object DimLineLocation, double RotationAngle)
            => Add(new AcadDimRotated(P3.Of(ExtLine1Point), P3.Of(ExtLine2Point), P3.Of(DimLineLocation), RotationAngle));
        public AcadLeader AddLeader(object PointsArray, AcadEntity Annotation, AcLeaderType Type) => Add(new AcadLeader(P3.Numbers(PointsArray), Annotation, Type));
        public AcadTable AddTable(object InsertionPoint, int NumRows, int NumColumns, double RowHeight, double ColWidth)
            => Add(new AcadTable(P3.Of(InsertionPoint), NumRows, NumColumns, RowHeight, ColWidth));
        public AcadRasterImage AddRaster(string imageFileName, object InsertionPoint, double ScaleFactor, double RotationAngle)
        {
            if (!System.IO.File.Exists(imageFileName)) throw Geo.Fail("File error: " + imageFileName);
            return Add(new AcadRasterImage(imageFileName, P3.Of(InsertionPoint), ScaleFactor, RotationAngle));
        }
        public AcadBlockReference InsertBlock(object InsertionPoint, string Name, double Xscale, double Yscale, double ZScale, double Rotation, object Password = null)
        {
            AcadBlock def = Doc.Blocks.Find(Name) ?? throw Geo.Fail("Block " + Name + " not found");
            return Add(new AcadBlockReferenceClass(def, P3.Of(InsertionPoint), Xscale, Yscale, ZScale, Rotation));
        }

        /// <summary>One region per closed loop found among the given curves.</summary>
        public dynamic AddRegion(object ObjectList)
        {
            var curves = new List<AcadEntity>();
            if (ObjectList is AcadEntity one) curves.Add(one);
            else if (ObjectList is Array a) foreach (object o in a) curves.Add(o as AcadEntity ?? throw Geo.Invalid("object list"));
            else throw Geo.Invalid("object list");
            var regions = new List<object>();
            foreach (List<Seg> loop in AcadRegion.Loops(curves)) regions.Add(Add(new AcadRegion(loop, curves)));
            if (regions.Count == 0) throw Geo.Fail("No closed loop to make a region");
            return regions.ToArray();
        }
        public Acad3DSolid AddBox(object Origin, double Length, double Width, double Height)
        {
            P3 c = P3.Of(Origin); double l = Length / 2, w = Width / 2;
            var loop = new List<P3> { new P3(c.X - l, c.Y - w, 0), new P3(c.X + l, c.Y - w, 0), new P3(c.X + l, c.Y + w, 0), new P3(c.X - l, c.Y + w, 0) };
            loop = loop.Select(p => new P3(p.X, p.Y, c.Z - Height / 2)).ToList();
            return Add(new Acad3DSolid(new Prism(loop, new P3(0, 0, Height), Length * Width * Height)));
        }
        public Acad3DSolid AddExtrudedSolid(AcadRegion Profile, double Height, double TaperAngle)
            => Add(new Acad3DSolid(Body.Extrude(Profile, Height, TaperAngle)));
        public Acad3DSolid AddExtrudedSolidAlongPath(AcadRegion Profile, object Path)
            => Add(new Acad3DSolid(Body.Sweep(Profile, (Path as AcadEntity ?? throw Geo.Invalid("path")).Segs())));
        public Acad3DSolid AddRevolvedSolid(AcadRegion Profile, object AxisPoint, object AxisDir, double Angle)
            => Add(new Acad3DSolid(new Revolved(Profile, P3.Of(AxisPoint), P3.Of(AxisDir), Angle)));

        public override void Delete()
        {
            if (this is AcadModelSpace || Doc.AllEntities().OfType<AcadBlockReference>().Any(r => r.Block == this))
                throw Geo.Fail("Block " + Name + " is referenced or cannot be deleted");
            Doc.Blocks.List.Remove(this);
            base.Delete();
        }
    }

    public class AcadModelSpace : AcadBlock, IAcadModelSpace, IAcadModelSpace2
    {
        AcadDictionary ext;
        public AcadDictionary GetExtensionDictionary() => ext ?? (ext = new AcadDictionary(this));
    }

    /// <summary>Named collections of the drawing (layers, blocks, groups, text styles): by name
    /// (case-insensitive) or index; enumeration works on a snapshot, so members may be deleted while looping.</summary>
    public abstract class AcadSymbolTable<T> : AcadObject, IEnumerable where T : class
    {
        internal readonly List<T> List = new List<T>();
        internal abstract string NameOf(T item);
        internal T Find(string name) => List.FirstOrDefault(x => string.Equals(NameOf(x), name, StringComparison.OrdinalIgnoreCase));
        public int Count => List.Count;
        public T Item(object Index)
        {
            T r = Index is string s ? Find(s) : (Index is IConvertible && Convert.ToInt32(Index) is int i && i >= 0 && i < List.Count ? List[i] : null);
            return r ?? throw Geo.Fail("Key not found: " + Index);
        }
        public IEnumerator GetEnumerator() => List.ToArray().GetEnumerator();
    }

    public class AcadLayers : AcadSymbolTable<AcadLayer>
    {
        internal override string NameOf(AcadLayer l) => l.Name;
        public AcadLayer Add(string Name)
        {
            AcadLayer l = Find(Name);
            if (l == null) List.Add(l = new AcadLayer { Doc = Doc, name = Name, handle = Doc?.NewHandle() ?? "" });
            return l;
        }
    }
    public class AcadLayer : AcadObject
    {
        internal string name;
        string linetype = "Continuous";
        public override string ObjectName => "AcDbLayerTableRecord";
        public string Name
        {
            get => name;
            set
            {   // entities keep their layer by name: a rename carries them along
                // Layer "0" can be renamed here, whereas AutoCAD refuses to rename it.
                if (Doc.Layers.Find(value) is AcadLayer other && other != this) throw Geo.Fail("Duplicate layer name " + value);
                foreach (AcadEntity e in Doc.AllEntities()) if (e.layer == name) e.layer = value;
                name = value;
            }
        }
        public AcColor color { get; set; } = AcColor.acWhite;
        public ACAD_LWEIGHT Lineweight { get; set; } = ACAD_LWEIGHT.acLnWtByLwDefault;
        public bool LayerOn { get; set; } = true;
        public bool Freeze { get; set; }
        public bool Lock { get; set; }
        public string Linetype
        {
            get => linetype;
            set { if (!Doc.Linetypes.Has(value)) throw Geo.Fail("Linetype " + value + " is not loaded"); linetype = value; }
        }
        public override void Delete()
        {
            if (name == "0" || Doc.ActiveLayer == this || Doc.AllEntities().Any(e => e.layer == name)) throw Geo.Fail("Layer " + name + " is in use");
            Doc.Layers.List.Remove(this); base.Delete();
        }
    }

    public class AcadBlocks : AcadSymbolTable<AcadBlock>
    {
        internal override string NameOf(AcadBlock b) => b.Name;
        public AcadBlock Add(object InsertionPoint, string Name)
        {
            AcadBlock b = Find(Name);
            if (b == null) { List.Add(b = new AcadBlock { Doc = Doc, Name = Name }); b.handle = Doc.NewHandle(); Doc.Handles[b.handle] = b; }
            b.origin = P3.Of(InsertionPoint);
            return b;
        }
    }

    public class AcadGroups : AcadSymbolTable<AcadGroup>
    {
        internal override string NameOf(AcadGroup g) => g.Name;
        public AcadGroup Add(string Name)
        {
            if (Find(Name) != null) throw Geo.Fail("Duplicate group name " + Name);
            var g = new AcadGroup { Doc = Doc, Name = Name }; g.handle = Doc.NewHandle(); Doc.Handles[g.handle] = g;
            List.Add(g); return g;
        }
    }
    public class AcadGroup : AcadObject, IEnumerable
    {
        internal readonly List<AcadEntity> Items = new List<AcadEntity>();
        public string Name { get; set; }
        public override string ObjectName => "AcDbGroup";
        public int Count => Items.Count;
        public AcadEntity Item(object Index) => Items[Convert.ToInt32(Index)];
        public IEnumerator GetEnumerator() => Items.ToArray().GetEnumerator();
        static IEnumerable<AcadEntity> Of(object o) => o is AcadEntity e ? new[] { e } : ((Array)o).Cast<object>().Select(x => x as AcadEntity ?? throw Geo.Invalid("object"));
        public void AppendItems(object Objects) { foreach (AcadEntity e in Of(Objects)) if (!Items.Contains(e)) Items.Add(e); }
        public void RemoveItems(object Objects) { foreach (AcadEntity e in Of(Objects)) Items.Remove(e); }
        /// <summary>
        /// Does nothing here, while AutoCAD highlights the group's members on screen.
        /// </summary>
        public void Highlight(bool HighlightFlag) { }
        public string Layer { set { foreach (AcadEntity e in Items) e.Layer = value; } }
        public ACAD_COLOR color { set { foreach (AcadEntity e in Items) e.color = value; } }
        public override void Delete() { Doc.Groups.List.Remove(this); base.Delete(); }
    }

    public class AcadTextStyles : AcadSymbolTable<AcadTextStyle>, IAcadTextStyles
    {
        internal override string NameOf(AcadTextStyle s) => s.Name;
        public AcadTextStyle Add(string Name)
        {
            AcadTextStyle s = Find(Name);
            if (s == null) { List.Add(s = new AcadTextStyle { Doc = Doc, Name = Name }); s.handle = Doc.NewHandle(); }
            return s;
        }
    }
    public class AcadTextStyle : AcadObject, IAcadTextStyle
    {
        public string Name { get; set; }
        public string TypeFace { get; private set; } = "";
        public bool Bold { get; private set; }
        public bool Italic { get; private set; }
        public override string ObjectName => "AcDbTextStyleTableRecord";
        /// <summary>
        /// CharSet and PitchAndFamily are ignored and not kept, unlike AutoCAD, which stores them
        /// with the style.
        /// </summary>
        public void SetFont(string TypeFace, bool Bold, bool Italic, int CharSet, int PitchAndFamily) { this.TypeFace = TypeFace; this.Bold = Bold; this.Italic = Italic; }
    }

    public class AcadLineTypes : AcadObject, IEnumerable
    {
        internal readonly List<string> Names = new List<string> { "ByBlock", "ByLayer", "Continuous" };
        internal bool Has(string n) => Names.Contains(n, StringComparer.OrdinalIgnoreCase);
        public int Count => Names.Count;
        public IEnumerator GetEnumerator() => Names.ToArray().GetEnumerator();
        /// <summary>Loading a linetype that is already there fails, as in AutoCAD.</summary>
        public void Load(string Name, string FileName)
        {
            // FileName is never read and any new name is accepted, whereas AutoCAD reads the
            // definition from that linetype file and fails when the name is not in it.
            if (Has(Name)) throw Geo.Fail("Linetype " + Name + " already exists");
            Names.Add(Name);
        }
    }

    public class AcadDictionary : AcadObject
    {
        readonly Dictionary<string, AcadObject> items = new Dictionary<string, AcadObject>(StringComparer.OrdinalIgnoreCase);
        readonly AcadBlock owner;
        internal AcadDictionary(AcadBlock owner) { this.owner = owner; Doc = owner.Doc; }
        public override string ObjectName => "AcDbDictionary";
        public AcadObject GetObject(string Name) => items.TryGetValue(Name, out AcadObject o) ? o : throw Geo.Fail("Key not found: " + Name);
        public AcadObject AddObject(string Keyword, string ObjectName)
        {
            // Only sort-entities tables can be created here, while AutoCAD's AddObject also
            // creates objects of other classes.
            if (ObjectName != "AcDbSortentsTable") throw Geo.Invalid("object class " + ObjectName);
            return items[Keyword] = new AcadSortentsTable(owner);
        }
    }
    /// <summary>Draw order: the order of the block's entity list.</summary>
    public class AcadSortentsTable : AcadObject
    {
        readonly AcadBlock block;
        internal AcadSortentsTable(AcadBlock b) { block = b; Doc = b.Doc; }
        public override string ObjectName => "AcDbSortentsTable";
        IEnumerable<AcadEntity> Of(object o) => ((Array)o).Cast<object>().OfType<AcadEntity>().Where(block.Items.Contains).ToList();
        public void MoveToTop(object Objects) { foreach (AcadEntity e in Of(Objects)) { block.Items.Remove(e); block.Items.Add(e); } }
        public void MoveToBottom(object Objects) { foreach (AcadEntity e in Of(Objects).Reverse()) { block.Items.Remove(e); block.Items.Insert(0, e); } }
    }

    public class AcadViewport : AcadObject
    {
        double[] direction = { 0, 0, 1 };
        public dynamic Direction { get => (double[])direction.Clone(); set => direction = P3.Of((object)value).A3; }
        public bool SnapOn { get; set; }
        public bool GridOn { get; set; }
        public override string ObjectName => "AcDbViewportTableRecord";
    }
    public class AcadDatabasePreferences : AcadObject
    {
        public bool LineWeightDisplay { get; set; }
    }
    public class AcadAcCmColor
    {
        public int Red { get; private set; }
        public int Green { get; private set; }
        public int Blue { get; private set; }
        public void SetRGB(int Red, int Green, int Blue)
        {
            if (Red < 0 || Red > 255 || Green < 0 || Green > 255 || Blue < 0 || Blue > 255) throw Geo.Invalid("colour");
            this.Red = Red; this.Green = Green; this.Blue = Blue;
        }
    }
}
