// Stand-in for AutoCAD's COM interop (AutoCAD is a host program that cannot run here):
// the interface names the program casts to, each with only the members called through it.
using Autodesk.AutoCAD.Interop.Common;

namespace Autodesk.AutoCAD.Interop
{
    /// <summary>
    /// Only the members the program calls are declared; AutoCAD's IAcadApplication also has many
    /// others, such as Caption and Preferences.
    /// </summary>
    public interface IAcadApplication
    {
        AcadDocument ActiveDocument { get; set; }
        AcadApplication Application { get; }
        AcadDocuments Documents { get; }
        string Version { get; }
        bool Visible { get; set; }
        AcWindowState WindowState { get; set; }
        object GetInterfaceObject(string ProgID);
        void Quit();
        void ZoomAll();
        void ZoomExtents();
    }
    public interface IAcadDocument
    {
        AcadModelSpace ModelSpace { get; }
        AcadTextStyles TextStyles { get; }
        AcadUtility Utility { get; }
    }
    public interface IAcadUtility
    {
        dynamic GetPoint(object Point = null, object Prompt = null);
        void GetEntity(out object Object, out object PickedPoint, object Prompt = null);
    }
    public interface IAcadSelectionSet
    {
        void Delete();
    }
}

namespace Autodesk.AutoCAD.Interop.Common
{
    public interface IAcadModelSpace
    {
        AcadLine AddLine(object StartPoint, object EndPoint);
        AcadLWPolyline AddLightWeightPolyline(object VerticesList);
        Acad3DPolyline Add3DPoly(object PointsArray);
        AcadArc AddArc(object Center, double Radius, double StartAngle, double EndAngle);
        AcadText AddText(string TextString, object InsertionPoint, double Height);
        Acad3DSolid AddExtrudedSolidAlongPath(AcadRegion Profile, object Path);
        AcadBlockReference InsertBlock(object InsertionPoint, string Name, double Xscale, double Yscale, double ZScale, double Rotation, object Password = null);
    }
    public interface IAcadModelSpace2
    {
        AcadTable AddTable(object InsertionPoint, int NumRows, int NumColumns, double RowHeight, double ColWidth);
    }
    public interface IAcadLine
    {
        dynamic StartPoint { get; set; }
        dynamic EndPoint { get; set; }
        double Angle { get; }
        double Length { get; }
        string Handle { get; }
        ACAD_LWEIGHT Lineweight { get; set; }
        ACAD_COLOR color { get; set; }
    }
    public interface IAcadArc
    {
        dynamic Center { get; set; }
        dynamic StartPoint { get; }
        dynamic EndPoint { get; }
        double StartAngle { get; }
        double EndAngle { get; }
        double Radius { get; set; }
        double ArcLength { get; }
        string Handle { get; }
        dynamic IntersectWith(object IntersectObject, AcExtendOption option);
    }
    public interface IAcadLWPolyline
    {
        dynamic Coordinates { get; set; }
        dynamic Offset(double Distance);
        void GetXData(string AppName, out object XDataType, out object XDataValue);
    }
    /// <summary>
    /// Only Delete is declared, while AutoCAD's IAcadPolyline also has Coordinates, Closed and the
    /// other polyline members.
    /// </summary>
    public interface IAcadPolyline { void Delete(); }
    public interface IAcadRegion
    {
        dynamic Centroid { get; }
        void Move(object FromPoint, object ToPoint);
    }
    public interface IAcad3DSolid
    {
        double Volume { get; }
        dynamic Copy();
        void Delete();
    }
    public interface IAcadTextStyle { void SetFont(string TypeFace, bool Bold, bool Italic, int CharSet, int PitchAndFamily); }
    public interface IAcadTextStyles { AcadTextStyle Add(string Name); }
}
