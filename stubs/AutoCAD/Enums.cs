// Stand-in for AutoCAD's COM interop (AutoCAD is a host program that cannot run here):
// the enumerations the program uses. Colours are AutoCAD colour indices, line weights are
// hundredths of a millimetre, as in the DXF format.
namespace Autodesk.AutoCAD.Interop.Common
{
    public enum ACAD_COLOR { acByBlock = 0, acRed = 1, acYellow = 2, acGreen = 3, acCyan = 4, acBlue = 5, acMagenta = 6, acWhite = 7, acByLayer = 256 }
    public enum AcColor { acByBlock = 0, acRed = 1, acYellow = 2, acGreen = 3, acCyan = 4, acBlue = 5, acMagenta = 6, acWhite = 7, acByLayer = 256 }
    public enum ACAD_LWEIGHT
    {
        acLnWtByLwDefault = -3, acLnWtByBlock = -2, acLnWtByLayer = -1, acLnWt000 = 0, acLnWt005 = 5, acLnWt009 = 9,
        acLnWt013 = 13, acLnWt015 = 15, acLnWt018 = 18, acLnWt020 = 20, acLnWt025 = 25, acLnWt030 = 30, acLnWt035 = 35,
        acLnWt040 = 40, acLnWt050 = 50, acLnWt053 = 53, acLnWt060 = 60, acLnWt070 = 70, acLnWt080 = 80, acLnWt090 = 90,
        acLnWt100 = 100, acLnWt106 = 106, acLnWt120 = 120, acLnWt140 = 140, acLnWt158 = 158, acLnWt200 = 200, acLnWt211 = 211
    }
    public enum AcLineWeight
    {
        acLnWtByLwDefault = -3, acLnWtByBlock = -2, acLnWtByLayer = -1, acLnWt000 = 0, acLnWt005 = 5, acLnWt009 = 9,
        acLnWt013 = 13, acLnWt015 = 15, acLnWt018 = 18, acLnWt020 = 20, acLnWt025 = 25, acLnWt030 = 30, acLnWt035 = 35,
        acLnWt040 = 40, acLnWt050 = 50, acLnWt053 = 53, acLnWt060 = 60, acLnWt070 = 70, acLnWt080 = 80, acLnWt090 = 90,
        acLnWt100 = 100, acLnWt106 = 106, acLnWt120 = 120, acLnWt140 = 140, acLnWt158 = 158, acLnWt200 = 200, acLnWt211 = 211
    }
    public enum AcSelect
    {
        acSelectionSetWindow, acSelectionSetCrossing, acSelectionSetFence, acSelectionSetPrevious, acSelectionSetLast,
        acSelectionSetAll, acSelectionSetWindowPolygon, acSelectionSetCrossingPolygon
    }
    public enum AcExtendOption { acExtendNone, acExtendThisEntity, acExtendOtherEntity, acExtendBoth }
    public enum AcBooleanType { acUnion, acIntersection, acSubtraction }
    public enum AcLeaderType { acLineNoArrow, acSplineNoArrow, acLineWithArrow, acSplineWithArrow }
    public enum AcRegenType { acActiveViewport, acAllViewports }
    /// <summary>
    /// Only three save formats are listed, numbered by their order. AutoCAD's AcSaveAsType has many
    /// more members.
    /// </summary>
    public enum AcSaveAsType { ac2000_dwg, ac2000_dxf, acR12_dxf }
    public enum AcWindowState { acNorm, acMin, acMax }
    public enum AcCellAlignment { acTopLeft, acTopCenter, acTopRight, acMiddleLeft, acMiddleCenter, acMiddleRight, acBottomLeft, acBottomCenter, acBottomRight }
    public enum AcCellType { acUnknownCell, acTextCell, acBlockCell }
    public enum AcDimPrecision { acDimPrecisionZero, acDimPrecisionOne, acDimPrecisionTwo, acDimPrecisionThree, acDimPrecisionFour, acDimPrecisionFive, acDimPrecisionSix, acDimPrecisionSeven, acDimPrecisionEight }
}
