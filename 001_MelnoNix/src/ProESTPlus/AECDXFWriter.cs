/*
 * Builds a DXF drawing from geometry the caller supplies: 3D faces, boxes, cylinders, lines,
 * polylines, circles, text, layers, text styles, block definitions and block inserts.
 * Initialization empties four scratch files. Each writing call then appends complete
 * group-code/value line pairs to one of those files through a fresh append-mode StreamWriter.
 * WriteDXF stitches the files, inside generated TABLES, BLOCKS and ENTITIES sections, into the
 * target file. File paths, the block table and the XY extents are static, so all instances and
 * callers share them, and Initialization must run before any writing call. Every method that
 * receives a StreamWriter closes it before returning, so each writer carries exactly one record.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.Globalization;
using System.IO;
using System.Windows.Forms;

using static GARDENIA.UnitSystems;

using AEC.DelaunayTriangulator;

namespace ProESTPlus
{
    /// <summary>
    /// Writes the exchange file in two passes. Entity, block, layer and text style records are first
    /// appended to four temporary files beside the executable. WriteDXF then wraps them in section
    /// headers.
    /// All state is static, so every instance shares the same files, block table and extents.
    /// </summary>
    public class AECDXFWriter : IDisposable
    {

        #region Fields

        // Writer Name :: Exact paths 
        private static String _TablesFile = "";
        /// <summary>
        /// Absolute paths of the four scratch files. They stay empty strings until Initialization
        /// places them beside the executable, and opening a StreamWriter on an empty path fails.
        /// Every writer reopens these files in append mode for each record, so the order of calls
        /// is the order of records in the output.
        /// </summary>
        private static String _BlocksFile = "";
        private static String _EntityFile = "";
        private static String _StylesFile = "";

        // For calculating the bounding box.
        static double MinX = double.MaxValue;
        /// <summary>
        /// The minimum starts at double.MaxValue and the maximum at double.MinValue, so the first
        /// point handed to SetBoundingBox replaces all four. Initialization restores these starting
        /// values. Only faces written through the core WriteDXF_3DFace overload feed them; lines,
        /// polylines, circles, text and inserts do not.
        /// </summary>
        static double MinY = double.MaxValue;
        static double MaxX = double.MinValue;
        static double MaxY = double.MinValue;

        // Get/Set the dictionary of the DXF blocks 
        static Hashtable _DXFBlocks;

        /// <summary>
        /// Block table shared by every instance. Initialization replaces it with a new empty
        /// Hashtable, and the setter lets callers swap in their own table or null.
        /// </summary>
        public static Hashtable DXFBlocks
        {
            get { return _DXFBlocks; }
            set { _DXFBlocks = value; }
        }

        static String _LayerName;
        /// <summary>
        /// Current layer name. The getter reports "0" whenever the stored value is null or empty,
        /// so readers of the property never see an empty layer.
        /// </summary>
        public static string LayerName
        {
            get
            {
                if (_LayerName == null || _LayerName == "")
                    return "0";
                return _LayerName;
            }
            set
            {
                // A null assignment is stored as "0". An empty string is kept as it is and only
                // mapped to "0" by the getter.
                if (value != null)
                    _LayerName = value;
                else
                    _LayerName = "0";
            }
        }

        #endregion

        #region Enums

        /// <summary>
        /// Chooses which scratch file StreamWriterInit appends to: block definitions, the top-level
        /// entity list, or the layer table records. Text styles have no member here and are written
        /// through their own methods to a fourth file.
        /// </summary>
        public enum Section
        {
            Blocks,
            Entitys,
            Tables
        }

        /// <summary>
        /// Each member equals the matching bit of the DXF polyline flag in group 70. The writers
        /// below switch on single values only, so a combined flag such as ClosedPolyline | Poly3D
        /// (value 9) reaches their default branch instead of writing 9.
        /// </summary>
        public enum PolylineFlag
        {
            None = 0, // Unconditional 
            ClosedPolyline = 1, // At least a two vertex are required and Not applicable on a 3D poly mesh
            CurveFit = 2, // Applicable on old type of poly-line only 
            SplineFit = 4, // Applicable on old type of poly-line only
            Poly3D = 8, // 3D = X,Y,Z
            Mesh3D = 16,
            PolyMeshClosedInNDir = 32,
            PolyFaceMesh = 64
        }

        // Paragraph text/ alignment
        public enum TextAlignment
        {
            /// <summary>
            /// None and Left share the value 0, so they are the same enum value. Any comparison
            /// against None is therefore also true for Left.
            /// </summary>
            None = 0,
            Left = 0,
            Center = 1,
            Right = 2,
            Aligned = 3,
            Middle = 4,
            Fit = 5
        }

        // Text generation
        public enum TextGeneration
        {
            /// <summary>
            /// The values match the DXF text generation flags written under group 71. With None,
            /// the group is left out of TEXT records and written as 0 in STYLE records.
            /// </summary>
            None = 0,
            Backward = 2,
            UpsideDown = 4

        }

        #endregion

        #region Methods

        /// <summary>
        /// No instance resources exist, because the static files are opened and closed inside each
        /// call. Disposing only suppresses finalization and leaves the shared paths, extents and
        /// scratch files as they are.
        /// </summary>
        public void Dispose()
        {
            GC.SuppressFinalize(this);
        }

        #endregion

        #region AEC DXF File Writer

        /// <summary>
        /// Initialize the DXF objects / temporary files
        /// </summary>
        public static void Initialization()
        {
            // The scratch files live in the executable's folder, which must be writable. Every
            // later call reads these four paths, so nothing can be written before this runs.
            _TablesFile = Application.StartupPath + "\\dxf_tables.dat";
            _BlocksFile = Application.StartupPath + "\\dxf_blocks.dat";
            _EntityFile = Application.StartupPath + "\\dxf_entities.dat";
            _StylesFile = Application.StartupPath + "\\dxf_styles.dat";

            // A fresh table drops any blocks recorded by an earlier export.
            DXFBlocks = new Hashtable();

            // Resetting the extents keeps a previous drawing's bounds from mixing with the next
            // one's.
            MinX = double.MaxValue;
            MinY = double.MaxValue;
            MaxX = double.MinValue;
            MaxY = double.MinValue;

            // A writer opened with append set to false truncates or creates the file. Writing an
            // empty string and closing leaves it at zero length, so records from an earlier export
            // are dropped. The same three steps repeat for all four files.
            StreamWriter w = new StreamWriter(_BlocksFile, false);
            w.Write("");
            w.AutoFlush = true;
            w.Close();

            w = new StreamWriter(_TablesFile, false);
            w.Write("");
            w.AutoFlush = true;
            w.Close();

            w = new StreamWriter(_EntityFile, false);
            w.Write("");
            w.AutoFlush = true;
            w.Close();

            w = new StreamWriter(_StylesFile, false);
            w.Write("");
            w.AutoFlush = true;
            w.Close();
        }

        /// <summary>
        /// Writes the DXF file. DXF TABLES | BLOCKS | ENTITIES
        /// </summary>
        public void WriteDXF(String FileName)
        {
            // Creating and disposing a non-appending writer empties or creates the target. The
            // append-mode writer below then starts from an empty file.
            new StreamWriter(FileName, false).Dispose();
            #region Create Headers

            // One writer stays open for the whole output. Every section is generated or copied
            // through it in a fixed order (TABLES, BLOCKS, ENTITIES, EOF), and it is closed only
            // at the end.
            StreamWriter StreamWriter = new StreamWriter(FileName, true);

            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("SECTION");
            StreamWriter.WriteLine("2");
            StreamWriter.WriteLine("TABLES");

            #region Layers

            // Opens the LAYER table. Group 70 holds the table's maximum entry count and is written
            // as 2 however many layer records the tables file holds.
            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("TABLE");
            StreamWriter.WriteLine("2");
            StreamWriter.WriteLine("LAYER");
            StreamWriter.WriteLine("70");
            StreamWriter.WriteLine("2");

            // Layer "0" is always defined here, with color index 7 and the CONTINUOUS linetype.
            // Entities that fall back to layer "0" therefore find a defined layer even if
            // WriteDXF_Layers was never called.
            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("LAYER");
            StreamWriter.WriteLine("2");
            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("70");
            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("62");
            StreamWriter.WriteLine("7");
            StreamWriter.WriteLine("6");
            StreamWriter.WriteLine("CONTINUOUS");

            // Every line of the tables file is copied verbatim before this ENDTAB. Anything
            // written through Section.Tables, such as layers, ends up inside the LAYER table.
            StreamReader StreamReader = new StreamReader(_TablesFile);
            
            String Val = null;
            // Copying whole lines keeps each code/value pair intact, because codes and values
            // alternate on their own lines. An empty tables file leaves the LAYER table with only
            // layer "0".
            while ((Val = StreamReader.ReadLine()) != null)
            {
                StreamWriter.WriteLine(Val);
                Val = null;
            }
            StreamReader.Close();

            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("ENDTAB");

            #endregion

            #region Text Styles

            // The STYLE table written through WriteDXF_StartTextStyle, WriteDXF_TextStyle and
            // WriteDXF_EndTextStyle follows the closed LAYER table.
            StreamReader = new StreamReader(_StylesFile);
            // The styles file is copied as it stands, between the closed LAYER table and the fixed
            // STYLE table below. If no style was written, nothing is copied and only the fixed
            // table appears.
            while ((Val = StreamReader.ReadLine()) != null)
            {
                StreamWriter.WriteLine(Val);
            }
            StreamReader.Close();

            // A second STYLE table follows, holding one fixed Tahoma style. Its fixed height is 0,
            // so each TEXT record sets its own height. Its width factor is 1, its oblique angle 0,
            // its last height 0.2, and Tahoma is also its font name.
            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("TABLE");
            StreamWriter.WriteLine("2");
            StreamWriter.WriteLine("STYLE");
            StreamWriter.WriteLine("70");
            StreamWriter.WriteLine("2");

            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("STYLE");
            StreamWriter.WriteLine("2");
            StreamWriter.WriteLine("Tahoma");
            StreamWriter.WriteLine("70");
            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("40");
            StreamWriter.WriteLine("0.0");
            StreamWriter.WriteLine("41");
            StreamWriter.WriteLine("1.0");
            StreamWriter.WriteLine("50");
            StreamWriter.WriteLine("0.0");
            StreamWriter.WriteLine("71");
            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("42");
            StreamWriter.WriteLine("0.2");
            StreamWriter.WriteLine("3");
            StreamWriter.WriteLine("Tahoma");
            StreamWriter.WriteLine("4");
            StreamWriter.WriteLine("");
            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("ENDTAB");

            #endregion

            // Closes TABLES and opens BLOCKS. The copied records come from BeginBlock, EndBlock,
            // faces written through Section.Blocks and WriteDXF_3DExtPolyCircleBlock, in the order
            // they were appended.
            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("ENDSEC");

            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("SECTION");
            StreamWriter.WriteLine("2");
            StreamWriter.WriteLine("BLOCKS");

            StreamReader = new StreamReader(_BlocksFile);
            while ((Val = StreamReader.ReadLine()) != null)
            {
                StreamWriter.WriteLine(Val);
                Val = null;
            }
            StreamReader.Close();

            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("ENDSEC");

            // ENTITIES receives everything written through Section.Entitys, including block
            // inserts, entity-file circles and text, again in append order.
            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("SECTION");
            StreamWriter.WriteLine("2");
            StreamWriter.WriteLine("ENTITIES");

            StreamReader = new StreamReader(_EntityFile);
            Val = null;
            while ((Val = StreamReader.ReadLine()) != null)
            {
                StreamWriter.WriteLine(Val);
                Val = null;
            }
            StreamReader.Close();

            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("ENDSEC");

            // EOF marks the end of the DXF data.
            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("EOF");
            #endregion

            // Closing flushes the buffered text. The scratch files are left in place, so a further
            // WriteDXF without a new Initialization copies the same records again.
            StreamWriter.AutoFlush = true;
            StreamWriter.Close();

        }

        /// <summary>
        /// Set the point in bounding box. Min and Max calculation.
        /// </summary>
        private static void SetBoundingBox(double[] dPoint)
        {
            // Only X and Y are tracked; Z is ignored. Each coordinate is tested against both ends
            // independently, so the very first point, for example (3, 4), sets MinX = MaxX = 3 and
            // MinY = MaxY = 4. A later point (1, 6) then lowers MinX to 1 and raises MaxY to 6.
            if (dPoint[0] > MaxX)
                MaxX = dPoint[0];
            if (dPoint[0] < MinX)
                MinX = dPoint[0];
            if (dPoint[1] > MaxY)
                MaxY = dPoint[1];
            if (dPoint[1] < MinY)
                MinY = dPoint[1];
        }

        /// <summary>
        /// Initialize StreamWriter object based on the Section 
        /// </summary>
        public static StreamWriter StreamWriterInit(Section section)
        {
            // Each call opens a new append-mode writer, which the caller owns and must close; the
            // face, line, polyline and circle writers do that. A value outside the three members
            // leaves the result null.
            StreamWriter streamWriter = null;
            switch (section)
            {
                case Section.Blocks:
                    streamWriter = new StreamWriter(_BlocksFile, true);
                    break;
                case Section.Entitys:
                    streamWriter = new StreamWriter(_EntityFile, true);
                    break;
                case Section.Tables:
                    streamWriter = new StreamWriter(_TablesFile, true);
                    break;

            }
            return streamWriter;
        }

        #endregion

        #region SOLID OBJ

        /// <summary>
        /// Writes the BOX like structure
        /// </summary>
        public void BOXSolid(double[] InsertionPoint, double Length, double Breadth, double Height, Section section)
        {
            // A height becomes a level range that starts at the insertion point's Z. For example,
            // Z = 2 and Height = 3 give LevelFrom 2 and LevelTo 5.
            BOXSolid(InsertionPoint, Length, Breadth, InsertionPoint[2], InsertionPoint[2] + Height, section);
        }

        public void BOXSolid(double Length, double Breadth, double Height, Section section)
        {
            // The box sits at the origin and rises from 0 to Height.
            BOXSolid(new double[] { 0, 0, 0 }, Length, Breadth, 0, Height, section);
        }

        public void BOXSolid(double Length, double Breadth, double Height, Section section, string layerName, string colorIndex)
        {
            BOXSolid(new double[] { 0, 0, 0 }, Length, Breadth, 0, Height, section, layerName, colorIndex);
        }

        public void BOXSolid(double[] InsertionPoint, double Length, double Breadth, double LevelFrom, double LevelTo, Section section)
        {
            // Only the difference of the levels is kept, so the box is drawn from Z = 0 to LevelTo
            // - LevelFrom. Levels 2 and 5 give a box from 0 to 3. The box goes on layer "0" with
            // no color group, because both strings are empty.
            BOXSolid(InsertionPoint, Length, Breadth, 0, LevelTo - LevelFrom, section, "", "");
        }

        public void BOXSolid(double[] InsertionPoint, double Length, double Breadth, double LevelFrom, double LevelTo, Section section, string layerName, string colorIndex)
        {
            // Writes six 3DFACE records in this order: the bottom at LevelFrom, the top at
            // LevelTo, then the sides at Y + Breadth, at Y, at X and at X + Length. The four
            // corner arrays are reused between faces, so each step only resets the coordinates
            // that change.
            StreamWriter streamWriter = null;

            double[] dPoint1 = new double[3];
            double[] dPoint2 = new double[3];
            double[] dPoint3 = new double[3];
            double[] dPoint4 = new double[3];

            // The bottom corners run (X+L, Y+B), (X, Y+B), (X, Y), (X+L, Y). With the insertion
            // point at (0, 0), Length 4 and Breadth 2, they are (4,2), (0,2), (0,0) and (4,0).
            dPoint1[0] = InsertionPoint[0] + Length;
            dPoint1[1] = InsertionPoint[1] + Breadth;
            dPoint1[2] = LevelFrom;

            dPoint2[0] = InsertionPoint[0];
            dPoint2[1] = InsertionPoint[1] + Breadth;
            dPoint2[2] = LevelFrom;

            dPoint3[0] = InsertionPoint[0];
            dPoint3[1] = InsertionPoint[1];
            dPoint3[2] = LevelFrom;

            dPoint4[0] = InsertionPoint[0] + Length;
            dPoint4[1] = InsertionPoint[1];
            dPoint4[2] = LevelFrom;

            // Every face needs a new writer, because WriteDXF_3DFace closes the one it is given.
            streamWriter = StreamWriterInit(section);
            WriteDXF_3DFace(streamWriter, dPoint1, dPoint2, dPoint3, dPoint4, layerName, colorIndex);

            // Only Z changes, so the top face repeats the bottom outline at LevelTo.
            dPoint1[2] = LevelTo;

            dPoint2[2] = LevelTo;

            dPoint3[2] = LevelTo;

            dPoint4[2] = LevelTo;

            streamWriter = StreamWriterInit(section);
            WriteDXF_3DFace(streamWriter, dPoint1, dPoint2, dPoint3, dPoint4, layerName, colorIndex);

            // This is the side at Y + Breadth. Points 1 and 2 drop back to LevelFrom, and points 3
            // and 4 copy the XY of points 2 and 1 at LevelTo, giving bottom-right, bottom-left,
            // top-left, top-right. In the 4 by 2 example, that is (4,2), (0,2) at the base and
            // (0,2), (4,2) at the top.
            dPoint1[2] = LevelFrom;

            dPoint2[2] = LevelFrom;

            dPoint3[0] = dPoint2[0];
            dPoint3[1] = dPoint2[1];
            dPoint3[2] = LevelTo;

            dPoint4[0] = dPoint1[0];
            dPoint4[1] = dPoint1[1];
            dPoint4[2] = LevelTo;

            streamWriter = StreamWriterInit(section);
            WriteDXF_3DFace(streamWriter, dPoint1, dPoint2, dPoint3, dPoint4, layerName, colorIndex);


            // Side at Y, running from (X, Y) to (X + Length, Y). It follows the same pattern: two
            // base corners, then the same XY in reverse order at LevelTo.
            dPoint1[0] = InsertionPoint[0];
            dPoint1[1] = InsertionPoint[1];
            dPoint1[2] = LevelFrom;

            dPoint2[0] = InsertionPoint[0] + Length;
            dPoint2[1] = InsertionPoint[1];
            dPoint2[2] = LevelFrom;

            dPoint3[0] = dPoint2[0];
            dPoint3[1] = dPoint2[1];
            dPoint3[2] = LevelTo;

            dPoint4[0] = dPoint1[0];
            dPoint4[1] = dPoint1[1];
            dPoint4[2] = LevelTo;

            streamWriter = StreamWriterInit(section);
            WriteDXF_3DFace(streamWriter, dPoint1, dPoint2, dPoint3, dPoint4, layerName, colorIndex);

            // Side at X, running from Y + Breadth down to Y.
            dPoint1[0] = InsertionPoint[0];
            dPoint1[1] = InsertionPoint[1] + Breadth;
            dPoint1[2] = LevelFrom;

            dPoint2[0] = InsertionPoint[0];
            dPoint2[1] = InsertionPoint[1];
            dPoint2[2] = LevelFrom;

            dPoint3[0] = dPoint2[0];
            dPoint3[1] = dPoint2[1];
            dPoint3[2] = LevelTo;

            dPoint4[0] = dPoint1[0];
            dPoint4[1] = dPoint1[1];
            dPoint4[2] = LevelTo;

            streamWriter = StreamWriterInit(section);
            WriteDXF_3DFace(streamWriter, dPoint1, dPoint2, dPoint3, dPoint4, layerName, colorIndex);

            // Side at X + Length, running from Y to Y + Breadth. This closes the box.
            dPoint1[0] = InsertionPoint[0] + Length;
            dPoint1[1] = InsertionPoint[1];
            dPoint1[2] = LevelFrom;

            dPoint2[0] = InsertionPoint[0] + Length;
            dPoint2[1] = InsertionPoint[1] + Breadth;
            dPoint2[2] = LevelFrom;

            dPoint3[0] = dPoint2[0];
            dPoint3[1] = dPoint2[1];
            dPoint3[2] = LevelTo;

            dPoint4[0] = dPoint1[0];
            dPoint4[1] = dPoint1[1];
            dPoint4[2] = LevelTo;

            streamWriter = StreamWriterInit(section);
            WriteDXF_3DFace(streamWriter, dPoint1, dPoint2, dPoint3, dPoint4, layerName, colorIndex);

        }

        public void BOXSolid(double Length, double Breadth, double LevelFrom, double LevelTo, Section section)
        {
            // Origin version of the level overload, so again only LevelTo - LevelFrom sets the
            // height.
            BOXSolid(new double[] { 0, 0, 0 }, Length, Breadth, LevelFrom, LevelTo, section);
        }

        public void CylinderSolid(double Radius, double Height, Section section, string layerName, string colorIndex)
        {
            // The cylinder stands on the origin with its base at Z = 0.
            CylinderSolid(new double[] { 0, 0, 0 }, Radius, Height, section, layerName, colorIndex);
        }

        public void CylinderSolid(double[] InsertionPoint, double Radius, double Height, Section section, string layerName, string colorIndex)
        {
            StreamWriter Stream = null;

            // Cloning keeps the caller's InsertionPoint unchanged while p1 and p4 are overwritten.
            // The point needs at least three elements.
            double[] p1 = (double[])InsertionPoint.Clone();
            double[] p2 = new double[3];

            double[] p3 = new double[3];
            double[] p4 = (double[])InsertionPoint.Clone();

            // The circle is approximated by 30 segments of 12 degrees each (2π / 30). Each segment
            // writes three faces, so one cylinder writes 90 3DFACE records.
            const int division = 30;
            const double angle = Math.PI * 2 / division;

            for (int i = 0; i < division; ++i)
            {
                // Each iteration resets the axis points and every Z, because the side face of the
                // previous iteration moved them. With p1 and p4 both on the axis, the base face is
                // a triangle (centre, rim point i, rim point i+1) stored with a repeated corner.
                p1[0] = p4[0] = InsertionPoint[0];
                p1[1] = p4[1] = InsertionPoint[1];
                p1[2] = p2[2] = p3[2] = p4[2] = InsertionPoint[2];

                // The rim points lie at angles i·12° and (i+1)·12°. For i = 0 and Radius 1, they
                // sit at (1, 0) and about (0.978, 0.208) relative to the axis. The last segment
                // ends at 360°, which coincides with the first rim point.
                p2[0] = InsertionPoint[0] + Math.Cos(i * angle) * Radius;
                p2[1] = InsertionPoint[1] + Math.Sin(i * angle) * Radius;
                p3[0] = InsertionPoint[0] + Math.Cos((i + 1) * angle) * Radius;
                p3[1] = InsertionPoint[1] + Math.Sin((i + 1) * angle) * Radius;

                // A fresh writer per face, since each WriteDXF_3DFace call closes its writer.
                Stream = StreamWriterInit(section);
                WriteDXF_3DFace(Stream, p1, p2, p3, p4, layerName, colorIndex);

                // The same triangle, lifted to the insertion Z plus Height, forms the top cap.
                p1[2] = p2[2] = p3[2] = p4[2] = InsertionPoint[2] + Height;
                Stream = StreamWriterInit(section);
                WriteDXF_3DFace(Stream, p1, p2, p3, p4, layerName, colorIndex);

                // The side quad starts at rim point i on the base and rises to rim points i and
                // i+1 at the top, since p2 and p3 kept the raised Z. It then returns to rim point
                // i+1 on the base.
                p1[0] = p2[0];
                p1[1] = p2[1];
                p1[2] = InsertionPoint[2];
                p4[0] = p3[0];
                p4[1] = p3[1];
                p4[2] = InsertionPoint[2];
                Stream = StreamWriterInit(section);
                WriteDXF_3DFace(Stream, p1, p2, p3, p4, layerName, colorIndex);
            }
        }
        #endregion

        #region BLOCK OBJ

        /// <summary>
        /// Writes the Block
        /// </summary>
        public static void BeginBlock(String BlockName)
        {
            // Appends a BLOCK header straight to the blocks file, with base point (0, 0, 0).
            // Records written through Section.Blocks until EndBlock form the block's content, so
            // every BeginBlock needs a matching EndBlock before WriteDXF.
            StreamWriter StreamWriter = new StreamWriter(_BlocksFile, true);

            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("BLOCK");
            StreamWriter.WriteLine("2");
            StreamWriter.WriteLine(BlockName);
            StreamWriter.WriteLine("70");
            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("10");
            StreamWriter.WriteLine("0.0");
            StreamWriter.WriteLine("20");
            StreamWriter.WriteLine("0.0");
            StreamWriter.WriteLine("30");
            StreamWriter.WriteLine("0.0");
            // Group 3 repeats the block name and group 1 is written empty, so the block carries no
            // external reference path.
            StreamWriter.WriteLine("3");
            StreamWriter.WriteLine(BlockName);
            StreamWriter.WriteLine("1");
            StreamWriter.WriteLine("");

            StreamWriter.AutoFlush = true;
            StreamWriter.Close();

        }

        /// <summary>
        /// Writes the Block
        /// </summary>
        public static void BeginBlock(String BlockName, double[] InsertionPoint)
        {
            // Writes the same header as the one-argument overload, except that the base point
            // (groups 10/20/30) comes from InsertionPoint, which needs three elements.
            StreamWriter StreamWriter = new StreamWriter(_BlocksFile, true);

            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("BLOCK");
            StreamWriter.WriteLine("2");
            StreamWriter.WriteLine(BlockName);
            StreamWriter.WriteLine("70");
            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("10");
            // Invariant culture keeps the decimal separator a period whatever the machine's
            // regional settings, which DXF readers expect. Values here are not rounded.
            StreamWriter.WriteLine(InsertionPoint[0].ToString(CultureInfo.InvariantCulture));
            StreamWriter.WriteLine("20");
            StreamWriter.WriteLine(InsertionPoint[1].ToString(CultureInfo.InvariantCulture));
            StreamWriter.WriteLine("30");
            StreamWriter.WriteLine(InsertionPoint[2].ToString(CultureInfo.InvariantCulture));
            StreamWriter.WriteLine("3");
            StreamWriter.WriteLine(BlockName);
            StreamWriter.WriteLine("1");
            StreamWriter.WriteLine("");

            StreamWriter.AutoFlush = true;
            StreamWriter.Close();

        }

        /// <summary>
        /// Writes end block
        /// </summary>
        public static void EndBlock()
        {
            // Closes whichever block the last BeginBlock opened; nothing checks that a block is
            // open.
            StreamWriter StreamWriter = new StreamWriter(_BlocksFile, true);

            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("ENDBLK");

            StreamWriter.AutoFlush = true;
            StreamWriter.Close();
        }

        /// <summary>
        /// BlockReference
        /// </summary>
        /// <param name="BlockName">Block name</param>
        /// <param name="InsertionPoint">Insertion Point</param>
        /// <param name="RotationAngle">Rotation Angle</param>
        /// <param name="ScaleX">Scale X</param>
        /// <param name="ScaleY">Scale Y</param>
        /// <param name="ScaleZ">Scale Z</param>
        public static void WriteDXF_BlockRefrence(string BlockName, double[] InsertionPoint, double RotationAngle, double ScaleX, double ScaleY, double ScaleZ)
        {
            // An empty layer makes the insert fall back to layer "0".
            WriteDXF_BlockRefrence(BlockName, InsertionPoint, RotationAngle, ScaleX, ScaleY, ScaleZ, string.Empty);
        }
        /// <summary>
        /// BlockReference
        /// </summary>
        public static void WriteDXF_BlockRefrence(string BlockName, double[] InsertionPoint, double RotationAngle, double ScaleX, double ScaleY, double ScaleZ, string Layer)
        {

            // An insert with any zero scale factor is skipped entirely, with no error and nothing
            // written. For example, scales (1, 1, 0) produce no record.
            if (ScaleX != 0 && ScaleY != 0 && ScaleZ != 0)
            {
                // Inserts always go to the entity file, even if a block definition is still open
                // in the blocks file.
                StreamWriter StreamWriter = new StreamWriter(_EntityFile, true);

                StreamWriter.WriteLine("0");
                StreamWriter.WriteLine("INSERT");
                StreamWriter.WriteLine("8");
                if (Layer != string.Empty)
                {
                    StreamWriter.WriteLine(Layer);
                }
                else
                {
                    StreamWriter.WriteLine("0");
                }
                StreamWriter.WriteLine("2");
                StreamWriter.WriteLine(BlockName);
                StreamWriter.WriteLine("10");
                // Coordinates and scale factors are rounded to 6 decimals, so 1.23456789 becomes
                // 1.234568. The rotation in group 50 keeps 10 decimals, and DXF reads it in
                // degrees.
                StreamWriter.WriteLine(Math.Round(InsertionPoint[0], 6).ToString(CultureInfo.InvariantCulture));
                StreamWriter.WriteLine("20");
                StreamWriter.WriteLine(Math.Round(InsertionPoint[1], 6).ToString(CultureInfo.InvariantCulture));
                StreamWriter.WriteLine("30");
                StreamWriter.WriteLine(Math.Round(InsertionPoint[2], 6).ToString(CultureInfo.InvariantCulture));
                StreamWriter.WriteLine("41");
                StreamWriter.WriteLine(Math.Round(ScaleX, 6).ToString(CultureInfo.InvariantCulture));
                StreamWriter.WriteLine("42");
                StreamWriter.WriteLine(Math.Round(ScaleY, 6).ToString(CultureInfo.InvariantCulture));
                StreamWriter.WriteLine("43");
                StreamWriter.WriteLine(Math.Round(ScaleZ, 6).ToString(CultureInfo.InvariantCulture));
                StreamWriter.WriteLine("50");
                StreamWriter.WriteLine(Math.Round(RotationAngle, 10).ToString(CultureInfo.InvariantCulture));

                StreamWriter.AutoFlush = true;
                StreamWriter.Close();
            }
        }

        #endregion

        #region TABLES

        /// <summary>
        /// Write Layers
        /// </summary>
        public void WriteDXF_Layers(String LayerName)
        {
            // Defaults fill in color index 7 and the CONTINUOUS linetype.
            WriteDXF_Layers(LayerName, String.Empty, String.Empty);
        }

        /// <summary>
        /// Write Layers
        /// </summary>
        public void WriteDXF_Layers(String LayerName, String ColorIndex)
        {
            WriteDXF_Layers(LayerName, ColorIndex, String.Empty);
        }

        /// <summary>
        /// Write Layers
        /// </summary>
        public void WriteDXF_Layers(String LayerName, String ColorIndex, String LineType)
        {
            // Appends one LAYER record to the tables file. WriteDXF later copies it into the LAYER
            // table after the built-in layer "0", so layers must be written before WriteDXF. Each
            // call adds a record, even for a name already written.
            StreamWriter StreamWriter = new StreamWriter(_TablesFile, true);

            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("LAYER");
            StreamWriter.WriteLine("2");
            StreamWriter.WriteLine(LayerName);
            StreamWriter.WriteLine("70");
            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("62");
            // The color index is passed as text and written unchanged; an empty string selects 7.
            if (ColorIndex != String.Empty)
            {
                StreamWriter.WriteLine(ColorIndex);
            }
            else
            {
                StreamWriter.WriteLine("7");
            }
            StreamWriter.WriteLine("6");
            // An empty linetype selects CONTINUOUS. Any other name is written unchanged and has to
            // exist in the reading program.
            if (LineType != String.Empty)
            {
                StreamWriter.WriteLine(LineType);
            }
            else
            {
                StreamWriter.WriteLine("CONTINUOUS");
            }

            StreamWriter.AutoFlush = true;
            StreamWriter.Close();
        }

        #endregion

        /// <summary>
        /// Create sunshades
        /// </summary>
        public void SunshadeDXF(double Projection, double ET, double ST)
        {
            // Builds a sunshade one unit wide along X (0 to 1) at the origin from six faces. They
            // are a face of height ST at Y = 0, a face of height ET at Y = -Projection, a flat
            // bottom, a top joining the two, and two end faces. All go to the blocks file on layer
            // "0" with color 253, inside whatever block the caller opened with BeginBlock.
            double[] InsertPoint = { 0, 0, 0 };

            StreamWriter streamWriter = null;

            double[] dPoint1 = new double[3];
            double[] dPoint2 = new double[3];
            double[] dPoint3 = new double[3];
            double[] dPoint4 = new double[3];

            // Face at Y = 0, rising from the X axis to height ST.
            dPoint1[0] = InsertPoint[0] + 0;
            dPoint1[1] = InsertPoint[1] + 0;
            dPoint1[2] = InsertPoint[2] + 0;

            dPoint2[0] = InsertPoint[0] + 1;
            dPoint2[1] = InsertPoint[1] + 0;
            dPoint2[2] = InsertPoint[2] + 0;

            dPoint3[0] = InsertPoint[0] + 1;
            dPoint3[1] = InsertPoint[1] + 0;
            dPoint3[2] = InsertPoint[2] + ST;

            dPoint4[0] = InsertPoint[0] + 0;
            dPoint4[1] = InsertPoint[1] + 0;
            dPoint4[2] = InsertPoint[2] + ST;

            streamWriter = StreamWriterInit(AECDXFWriter.Section.Blocks);
            WriteDXF_3DFace(streamWriter, dPoint1, dPoint2, dPoint3, dPoint4, "", "253");

            // Face at Y = -Projection, rising from the base to ET. With Projection 0.6 and ET 0.1,
            // its top edge runs from (0, -0.6, 0.1) to (1, -0.6, 0.1).
            dPoint1[0] = InsertPoint[0] + 0;
            dPoint1[1] = InsertPoint[1] - Projection;
            dPoint1[2] = InsertPoint[2] + 0;

            dPoint2[0] = InsertPoint[0] + 1;
            dPoint2[1] = InsertPoint[1] - Projection;
            dPoint2[2] = InsertPoint[2] + 0;

            dPoint3[0] = InsertPoint[0] + 1;
            dPoint3[1] = InsertPoint[1] - Projection;
            dPoint3[2] = InsertPoint[2] + ET;

            dPoint4[0] = InsertPoint[0] + 0;
            dPoint4[1] = InsertPoint[1] - Projection;
            dPoint4[2] = InsertPoint[2] + ET;

            streamWriter = StreamWriterInit(AECDXFWriter.Section.Blocks);
            WriteDXF_3DFace(streamWriter, dPoint1, dPoint2, dPoint3, dPoint4, "", "253");


            // Bottom face in the Z = 0 plane, spanning Y = 0 to Y = -Projection.
            dPoint1[0] = InsertPoint[0] + 0;
            dPoint1[1] = InsertPoint[1] - 0;
            dPoint1[2] = InsertPoint[2] + 0;

            dPoint2[0] = InsertPoint[0] + 1;
            dPoint2[1] = InsertPoint[1] - 0;
            dPoint2[2] = InsertPoint[2] + 0;

            dPoint3[0] = InsertPoint[0] + 1;
            dPoint3[1] = InsertPoint[1] - Projection;
            dPoint3[2] = InsertPoint[2] + 0;

            dPoint4[0] = InsertPoint[0] + 0;
            dPoint4[1] = InsertPoint[1] - Projection;
            dPoint4[2] = InsertPoint[2] + 0;

            streamWriter = StreamWriterInit(AECDXFWriter.Section.Blocks);
            WriteDXF_3DFace(streamWriter, dPoint1, dPoint2, dPoint3, dPoint4, "", "253");


            // The top runs from height ST at Y = 0 to height ET at Y = -Projection, so it slopes
            // whenever ST and ET differ. With ST 0.15 and ET 0.1, it falls by 0.05 over the
            // projection.
            dPoint1[0] = InsertPoint[0] + 0;
            dPoint1[1] = InsertPoint[1] - 0;
            dPoint1[2] = InsertPoint[2] + ST;

            dPoint2[0] = InsertPoint[0] + 1;
            dPoint2[1] = InsertPoint[1] - 0;
            dPoint2[2] = InsertPoint[2] + ST;

            dPoint3[0] = InsertPoint[0] + 1;
            dPoint3[1] = InsertPoint[1] - Projection;
            dPoint3[2] = InsertPoint[2] + ET;

            dPoint4[0] = InsertPoint[0] + 0;
            dPoint4[1] = InsertPoint[1] - Projection;
            dPoint4[2] = InsertPoint[2] + ET;

            streamWriter = StreamWriterInit(AECDXFWriter.Section.Blocks);
            WriteDXF_3DFace(streamWriter, dPoint1, dPoint2, dPoint3, dPoint4, "", "253");



            // End face at X = 0, with corners (0,0,0), (0,0,ST), (0,-Projection,ET) and
            // (0,-Projection,0).
            dPoint1[0] = InsertPoint[0] + 0;
            dPoint1[1] = InsertPoint[1] - 0;
            dPoint1[2] = InsertPoint[2] + 0;

            dPoint2[0] = InsertPoint[0] + 0;
            dPoint2[1] = InsertPoint[1] - 0;
            dPoint2[2] = InsertPoint[2] + ST;

            dPoint3[0] = InsertPoint[0] + 0;
            dPoint3[1] = InsertPoint[1] - Projection;
            dPoint3[2] = InsertPoint[2] + ET;

            dPoint4[0] = InsertPoint[0] + 0;
            dPoint4[1] = InsertPoint[1] - Projection;
            dPoint4[2] = InsertPoint[2] + 0;

            streamWriter = StreamWriterInit(AECDXFWriter.Section.Blocks);
            WriteDXF_3DFace(streamWriter, dPoint1, dPoint2, dPoint3, dPoint4, "", "253");


            // The same outline at X = 1 closes the other end.
            dPoint1[0] = InsertPoint[0] + 1;
            dPoint1[1] = InsertPoint[1] - 0;
            dPoint1[2] = InsertPoint[2] + 0;

            dPoint2[0] = InsertPoint[0] + 1;
            dPoint2[1] = InsertPoint[1] - 0;
            dPoint2[2] = InsertPoint[2] + ST;

            dPoint3[0] = InsertPoint[0] + 1;
            dPoint3[1] = InsertPoint[1] - Projection;
            dPoint3[2] = InsertPoint[2] + ET;

            dPoint4[0] = InsertPoint[0] + 1;
            dPoint4[1] = InsertPoint[1] - Projection;
            dPoint4[2] = InsertPoint[2] + 0;

            streamWriter = StreamWriterInit(AECDXFWriter.Section.Blocks);
            WriteDXF_3DFace(streamWriter, dPoint1, dPoint2, dPoint3, dPoint4, "", "253");

        }

        /// <summary>
        /// Create slab
        /// </summary>
        public void SlabDXF(double[] InsertPoint, List<List<Double>> SlabBoundaries, List<Triangle> Faces, double LevelFrom, double LevelTo)
        {

            // Extrudes each slab outline into vertical faces between LevelFrom and LevelTo. Each
            // triangle in Faces becomes a bottom face and a top face. Everything goes to the
            // blocks file on layer "0" with color 149. Z values in the boundaries are read past,
            // and only LevelFrom and LevelTo set the heights.
            StreamWriter streamWriter = null;

            double[] dPoint1 = new double[3];
            double[] dPoint2 = new double[3];
            double[] dPoint3 = new double[3];
            double[] dPoint4 = new double[3];

            // Each boundary is a flat list of x, y, z triples, and a list may hold several
            // outlines.
            foreach (List<Double> SlabBoundary in SlabBoundaries)
            {
                // Fewer than six values means fewer than two points, so that boundary gets no side
                // faces.
                if (SlabBoundary.Count >= 6)
                {
                    // Walks the points from last to first, joining each point to the one before
                    // it. Nine values (three points) give i = 6 (point 2 to 1), i = 3 (point 1 to
                    // 0) and i = 0, which wraps to point 2 and closes the outline. The walk steps
                    // by three from Count - 3, so it lands on i = 0 only when Count is a multiple
                    // of three.
                    for (int i = SlabBoundary.Count - 3; i >= 0; i = i - 3)
                    {
                        dPoint1[0] = SlabBoundary[i];
                        dPoint4[0] = SlabBoundary[i];

                        dPoint1[1] = SlabBoundary[i + 1];
                        dPoint4[1] = SlabBoundary[i + 1];

                        dPoint1[2] = LevelFrom;
                        dPoint4[2] = LevelTo;

                        // At the first point, the previous point is the last one, which closes the
                        // loop.
                        if (i == 0)
                        {
                            dPoint2[0] = SlabBoundary[SlabBoundary.Count - 3];
                            dPoint3[0] = SlabBoundary[SlabBoundary.Count - 3];

                            dPoint2[1] = SlabBoundary[SlabBoundary.Count - 2];
                            dPoint3[1] = SlabBoundary[SlabBoundary.Count - 2];

                            dPoint2[2] = LevelFrom;
                            dPoint3[2] = LevelTo;
                        }
                        else
                        {
                            dPoint2[0] = SlabBoundary[i - 3];
                            dPoint3[0] = SlabBoundary[i - 3];

                            dPoint2[1] = SlabBoundary[i - 2];
                            dPoint3[1] = SlabBoundary[i - 2];

                            dPoint2[2] = LevelFrom;
                            dPoint3[2] = LevelTo;
                        }

                        // Corners run bottom at i, bottom at the neighbour, top at the neighbour,
                        // top at i, giving one upright quad per edge. A new writer is opened
                        // because the face writer closes it.
                        streamWriter = StreamWriterInit(AECDXFWriter.Section.Blocks);
                        WriteDXF_3DFace(streamWriter, dPoint1, dPoint2, dPoint3, dPoint4, "", "149");

                    }
                }
            }

            // Each triangle's fourth corner repeats its first vertex, the usual way a triangle is
            // stored in a four-corner 3DFACE. Only the X and Y of the vertices are used.
            foreach (Triangle Face in Faces)
            {
                // at the bottom
                dPoint1[0] = Face.Vertex1.X;
                dPoint1[1] = Face.Vertex1.Y;
                dPoint1[2] = LevelFrom;

                dPoint2[0] = Face.Vertex2.X;
                dPoint2[1] = Face.Vertex2.Y;
                dPoint2[2] = LevelFrom;

                dPoint3[0] = Face.Vertex3.X;
                dPoint3[1] = Face.Vertex3.Y;
                dPoint3[2] = LevelFrom;

                dPoint4[0] = Face.Vertex1.X;
                dPoint4[1] = Face.Vertex1.Y;
                dPoint4[2] = LevelFrom;

                streamWriter = StreamWriterInit(AECDXFWriter.Section.Blocks);
                WriteDXF_3DFace(streamWriter, dPoint1, dPoint2, dPoint3, dPoint4, "", "149");

                // on top
                dPoint1[0] = Face.Vertex1.X;
                // The same triangle at LevelTo forms the top surface.
                dPoint1[1] = Face.Vertex1.Y;
                dPoint1[2] = LevelTo;

                dPoint2[0] = Face.Vertex2.X;
                dPoint2[1] = Face.Vertex2.Y;
                dPoint2[2] = LevelTo;

                dPoint3[0] = Face.Vertex3.X;
                dPoint3[1] = Face.Vertex3.Y;
                dPoint3[2] = LevelTo;

                dPoint4[0] = Face.Vertex1.X;
                dPoint4[1] = Face.Vertex1.Y;
                dPoint4[2] = LevelTo;

                streamWriter = StreamWriterInit(AECDXFWriter.Section.Blocks);
                WriteDXF_3DFace(streamWriter, dPoint1, dPoint2, dPoint3, dPoint4, "", "149");
            }


        }

        #region 3DFace
        /// <summary>
        /// Writes specified 3DFace
        /// </summary>
        public static void WriteDXF_3DFace(double[] p1, double[] p2, double[] p3, double[] p4, Section section)
        {
            StreamWriter streamWriter = null;

            // These overloads open the writer for the given section themselves and write the face
            // with no color group.
            streamWriter = StreamWriterInit(section);
            WriteDXF_3DFace(streamWriter, p1, p2, p3, p4, String.Empty);
        }

        /// <summary>
        /// Writes specified 3DFace
        /// </summary>
        public static void WriteDXF_3DFace(double[] p1, double[] p2, double[] p3, double[] p4, String Layer, Section section)
        {
            StreamWriter streamWriter = null;

            streamWriter = StreamWriterInit(section);
            WriteDXF_3DFace(streamWriter, p1, p2, p3, p4, Layer);
        }
        /// <summary>
        /// Writes specified 3DFace
        /// </summary>
        public static void WriteDXF_3DFace(StreamWriter streamWriter, double[] p1, double[] p2, double[] p3, double[] p4)
        {
            // Empty strings select layer "0" and leave the color group out.
            WriteDXF_3DFace(streamWriter, p1, p2, p3, p4, String.Empty, String.Empty);
        }

        /// <summary>
        /// Writes specified 3DFace
        /// </summary>
        public static void WriteDXF_3DFace(StreamWriter streamWriter, double[] p1, double[] p2, double[] p3, double[] p4, String Layer)
        {
            // An empty color leaves group 62 out, so the face takes its color from its layer.
            WriteDXF_3DFace(streamWriter, p1, p2, p3, p4, Layer, "");
        }
        /// <summary>
        /// Writes specified 3DFace
        /// </summary>
        public static void WriteDXF_3DFace(StreamWriter streamWriter, double[] p1, double[] p2, double[] p3, double[] p4, String Layer, String ColorIndex)
        {
            // Setting up bounding box for the required Solid objects.
            // In case of Solid, SetBoundingBox() argument accepts all 4 three dimensional coordinates p1 to p4 

            SetBoundingBox(p1);
            SetBoundingBox(p2);
            SetBoundingBox(p3);
            SetBoundingBox(p4);

            // Corners are written as groups 10–13 (X), 20–23 (Y) and 30–33 (Z), each rounded to 6
            // decimals in invariant culture. A triangle is given by repeating a corner.
            streamWriter.WriteLine("0");
            streamWriter.WriteLine("3DFACE");
            streamWriter.WriteLine("8");
            // An empty layer is written as "0". The color group 62 appears only for a non-empty
            // index, which is written unchanged.
            if (Layer != String.Empty)
            {
                streamWriter.WriteLine(Layer);
            }
            else
            {
                streamWriter.WriteLine("0");
            }
            if (ColorIndex != String.Empty)
            {
                streamWriter.WriteLine("62");
                streamWriter.WriteLine(ColorIndex);
            }

            streamWriter.WriteLine("10");
            streamWriter.WriteLine(Math.Round(p1[0], 6).ToString(CultureInfo.InvariantCulture));
            streamWriter.WriteLine("20");
            streamWriter.WriteLine(Math.Round(p1[1], 6).ToString(CultureInfo.InvariantCulture));
            streamWriter.WriteLine("30");
            streamWriter.WriteLine(Math.Round(p1[2], 6).ToString(CultureInfo.InvariantCulture));

            streamWriter.WriteLine("11");
            streamWriter.WriteLine(Math.Round(p2[0], 6).ToString(CultureInfo.InvariantCulture));
            streamWriter.WriteLine("21");
            streamWriter.WriteLine(Math.Round(p2[1], 6).ToString(CultureInfo.InvariantCulture));
            streamWriter.WriteLine("31");
            streamWriter.WriteLine(Math.Round(p2[2], 6).ToString(CultureInfo.InvariantCulture));

            streamWriter.WriteLine("12");
            streamWriter.WriteLine(Math.Round(p3[0], 6).ToString(CultureInfo.InvariantCulture));
            streamWriter.WriteLine("22");
            streamWriter.WriteLine(Math.Round(p3[1], 6).ToString(CultureInfo.InvariantCulture));
            streamWriter.WriteLine("32");
            streamWriter.WriteLine(Math.Round(p3[2], 6).ToString(CultureInfo.InvariantCulture));

            streamWriter.WriteLine("13");
            streamWriter.WriteLine(Math.Round(p4[0], 6).ToString(CultureInfo.InvariantCulture));
            streamWriter.WriteLine("23");
            streamWriter.WriteLine(Math.Round(p4[1], 6).ToString(CultureInfo.InvariantCulture));
            streamWriter.WriteLine("33");
            streamWriter.WriteLine(Math.Round(p4[2], 6).ToString(CultureInfo.InvariantCulture));

            // The writer is closed here, so the caller cannot reuse it. Callers that write several
            // faces open a new writer per face.
            streamWriter.AutoFlush = true;
            streamWriter.Close();
        }

        /// <summary>
        /// Writes 3DFaces
        /// </summary>
        public static void WriteDXF_3DFaces(List<List<double>> Faces, String Layer, String ColorIndex, Section section)
        {
            // Stitches a list of point rings into a band of quads, joining ring i-1 and ring i
            // point by point. Each ring is a flat list of x, y, z triples. Fewer than two rings
            // write nothing.
            StreamWriter streamWriter = null;

            double[] dPoint1 = new double[3];
            double[] dPoint2 = new double[3];
            double[] dPoint3 = new double[3];
            double[] dPoint4 = new double[3];

            for (int i = 1; i < Faces.Count; i++)
            {
                // j is the end offset of each triple in ring i, so j = 3 covers the first point.
                // The previous ring is read at the same offsets, so it needs at least as many
                // values as ring i.
                for (int j = 3; j <= Faces[i].Count; j += 3)
                {
                    // Corners run: point k on the previous ring, point k on this ring, point k+1
                    // on this ring, point k+1 on the previous ring.
                    dPoint1[0] = Faces[i - 1][j - 3];
                    dPoint1[1] = Faces[i - 1][j - 2];
                    dPoint1[2] = Faces[i - 1][j - 1];

                    dPoint2[0] = Faces[i][j - 3];
                    dPoint2[1] = Faces[i][j - 2];
                    dPoint2[2] = Faces[i][j - 1];

                    // At the last point, the next point is the first one, which closes the band.
                    // For example, two rings of four points (12 values each) give j = 3, 6, 9, 12
                    // and four quads, the last joining point 3 back to point 0.
                    if (j == Faces[i].Count)
                    {
                        dPoint3[0] = Faces[i][0];
                        dPoint3[1] = Faces[i][1];
                        dPoint3[2] = Faces[i][2];

                        dPoint4[0] = Faces[i - 1][0];
                        dPoint4[1] = Faces[i - 1][1];
                        dPoint4[2] = Faces[i - 1][2];
                    }
                    else
                    {
                        dPoint3[0] = Faces[i][j];
                        dPoint3[1] = Faces[i][j + 1];
                        dPoint3[2] = Faces[i][j + 2];

                        dPoint4[0] = Faces[i - 1][j];
                        dPoint4[1] = Faces[i - 1][j + 1];
                        dPoint4[2] = Faces[i - 1][j + 2];
                    }

                    // A new writer per face, since WriteDXF_3DFace closes the one it receives.
                    streamWriter = StreamWriterInit(section);
                    WriteDXF_3DFace(streamWriter, dPoint1, dPoint2, dPoint3, dPoint4, Layer, ColorIndex);
                }
            }

        }

        /// <summary>
        /// Writes 3DFaces
        /// </summary>
        public static void WriteDXF_3DFaces(List<Double[]> Faces, String Layer, String ColorIndex, Section section)
        {
            StreamWriter streamWriter = null;

            double[] dPoint1 = new double[3];
            double[] dPoint2 = new double[3];
            double[] dPoint3 = new double[3];
            double[] dPoint4 = new double[3];

            // Uses the same stitching as the list overload, with each ring as a double array
            // measured by Length; three rings give two bands of quads.
            for (int i = 1; i < Faces.Count; i++)
            {
                for (int j = 3; j <= Faces[i].Length; j += 3)
                {
                    dPoint1[0] = Faces[i - 1][j - 3];
                    dPoint1[1] = Faces[i - 1][j - 2];
                    dPoint1[2] = Faces[i - 1][j - 1];

                    dPoint2[0] = Faces[i][j - 3];
                    dPoint2[1] = Faces[i][j - 2];
                    dPoint2[2] = Faces[i][j - 1];

                    if (j == Faces[i].Length)
                    {
                        dPoint3[0] = Faces[i][0];
                        dPoint3[1] = Faces[i][1];
                        dPoint3[2] = Faces[i][2];

                        dPoint4[0] = Faces[i - 1][0];
                        dPoint4[1] = Faces[i - 1][1];
                        dPoint4[2] = Faces[i - 1][2];
                    }
                    else
                    {
                        dPoint3[0] = Faces[i][j];
                        dPoint3[1] = Faces[i][j + 1];
                        dPoint3[2] = Faces[i][j + 2];

                        dPoint4[0] = Faces[i - 1][j];
                        dPoint4[1] = Faces[i - 1][j + 1];
                        dPoint4[2] = Faces[i - 1][j + 2];
                    }

                    streamWriter = StreamWriterInit(section);
                    WriteDXF_3DFace(streamWriter, dPoint1, dPoint2, dPoint3, dPoint4, Layer, ColorIndex);

                }
            }

        }


        #endregion

        #region 2DLine
        /// <summary>
        /// Writes specified 2DLine
        /// </summary>
        public static void WriteDXF_2DLine(StreamWriter StreamWriter, double[] StartPoint, double[] EndPoint)
        {
            // Empty strings for the layer and handle select layer "0" and no handle group.
            WriteDXF_2DLine(StreamWriter, "", "", StartPoint, EndPoint);
        }

        /// <summary>
        /// Writes specified 2DLine
        /// </summary>
        public static void WriteDXF_2DLine(StreamWriter StreamWriter, String LayerName, double[] StartPoint, double[] EndPoint)
        {
            WriteDXF_2DLine(StreamWriter, LayerName, "", StartPoint, EndPoint);
        }

        /// <summary>
        /// Writes specified 2DLine
        /// </summary>
        public static void WriteDXF_2DLine(StreamWriter StreamWriter, String LayerName, String Handle, double[] StartPoint, double[] EndPoint)
        {


            // Coordinates are written at full precision without rounding, and lines do not update
            // the bounding box. The record goes to whichever file the given writer was opened on.
            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("LINE");
            // The handle group 5 is written only for a non-empty Handle.
            if (Handle != "")
            {
                StreamWriter.WriteLine("5");
                StreamWriter.WriteLine(Handle.ToString());
            }
            StreamWriter.WriteLine("8");
            if (LayerName != "")
            {
                StreamWriter.WriteLine(LayerName.ToString());
            }
            else
            {
                StreamWriter.WriteLine("0");
            }

            StreamWriter.WriteLine("10");
            StreamWriter.WriteLine(StartPoint[0].ToString(CultureInfo.InvariantCulture));
            StreamWriter.WriteLine("20");
            StreamWriter.WriteLine(StartPoint[1].ToString(CultureInfo.InvariantCulture));

            // A two-element point writes no Z group, which DXF reads as 0; longer arrays use their
            // third element.
            if (StartPoint.Length > 2)
            {
                StreamWriter.WriteLine("30");
                StreamWriter.WriteLine(StartPoint[2].ToString(CultureInfo.InvariantCulture));
            }

            StreamWriter.WriteLine("11");
            StreamWriter.WriteLine(EndPoint[0].ToString(CultureInfo.InvariantCulture));
            StreamWriter.WriteLine("21");
            StreamWriter.WriteLine(EndPoint[1].ToString(CultureInfo.InvariantCulture));

            if (EndPoint.Length > 2)
            {
                StreamWriter.WriteLine("31");
                StreamWriter.WriteLine(EndPoint[2].ToString(CultureInfo.InvariantCulture));
            }

            // The writer passed in is closed here.
            StreamWriter.AutoFlush = true;
            StreamWriter.Close();
        }

        #endregion

        #region 2DPolyline
        /// <summary>
        /// Writes Polyline
        /// </summary>
        public static void WriteDXF_2DPolyline(StreamWriter StreamWriter, String LayerName, int? FlagValue, List<double[]> Vertesis, PolylineFlag PFlag)
        {
            WriteDXF_2DPolyline(StreamWriter, LayerName, "", FlagValue, Vertesis, PFlag);
        }
        /// <summary>
        /// Writes Polyline
        /// </summary>
        public static void WriteDXF_2DPolyline(StreamWriter StreamWriter, int? FlagValue, List<double[]> Vertesis, PolylineFlag PFlag)
        {
            WriteDXF_2DPolyline(StreamWriter, "", "", FlagValue, Vertesis, PFlag);
        }
        /// <summary>
        /// Writes Polyline
        /// </summary>
        public static void WriteDXF_2DPolyline(StreamWriter StreamWriter, List<double[]> Vertesis, PolylineFlag PFlag)
        {
            // A null FlagValue leaves group 66 at its default of 1, and the empty strings leave
            // out both the handle and the layer groups.
            WriteDXF_2DPolyline(StreamWriter, "", "", null, Vertesis, PFlag);
        }
        /// <summary>
        /// Writes Polyline
        /// </summary>
        public static void WriteDXF_2DPolyline(StreamWriter StreamWriter, String LayerName, String Handle, List<double[]> Vertesis, PolylineFlag PFlag)
        {
            WriteDXF_2DPolyline(StreamWriter, LayerName, Handle, null, Vertesis, PFlag);
        }
        /// <summary>
        /// Writes Polyline
        /// </summary>
        public static void WriteDXF_2DPolyline(StreamWriter StreamWriter, String LayerName, List<double[]> Vertesis, PolylineFlag PFlag)
        {
            WriteDXF_2DPolyline(StreamWriter, LayerName, "", null, Vertesis, PFlag);
        }
        /// <summary>
        /// Writes Polyline
        /// </summary>
        public static void WriteDXF_2DPolyline(StreamWriter StreamWriter, String LayerName, String Handle, int? FlagValue, List<double[]> Vertesis, PolylineFlag PFlag)
        {
            // Writes a POLYLINE header, one VERTEX per list entry and a closing SEQEND, all to the
            // given writer, which is closed at the end. Unlike LINE, an empty layer leaves group 8
            // out here.
            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("POLYLINE");
            if (Handle != "")
            {
                StreamWriter.WriteLine("5");
                StreamWriter.WriteLine(Handle);
            }
            if (LayerName != "")
            {
                StreamWriter.WriteLine("8");
                StreamWriter.WriteLine(LayerName);
            }

            // Group 66 is the vertices-follow flag. FlagValue replaces the default 1, and the int?
            // goes through the object overload of WriteLine, which prints its number.
            StreamWriter.WriteLine("66");
            if (FlagValue != null)
            {
                StreamWriter.WriteLine(FlagValue);
            }
            else
            {
                StreamWriter.WriteLine("1");
            }

            // The header's own point is fixed at (0, 0, 0); the vertices carry the real
            // coordinates.
            StreamWriter.WriteLine("10");
            StreamWriter.WriteLine("0");

            StreamWriter.WriteLine("20");
            StreamWriter.WriteLine("0");

            StreamWriter.WriteLine("30");
            StreamWriter.WriteLine("0");

            // Only single flag values write group 70. None and combined values such as 9 leave it
            // out, which DXF reads as 0.
            switch (PFlag)
            {
                case PolylineFlag.None:
                    break;
                case PolylineFlag.ClosedPolyline:
                    StreamWriter.WriteLine("70");
                    StreamWriter.WriteLine("1");
                    break;
                case PolylineFlag.CurveFit:
                    StreamWriter.WriteLine("70");
                    StreamWriter.WriteLine("2");
                    break;
                case PolylineFlag.SplineFit:
                    StreamWriter.WriteLine("70");
                    StreamWriter.WriteLine("4");
                    break;
                case PolylineFlag.Poly3D:
                    StreamWriter.WriteLine("70");
                    StreamWriter.WriteLine("8");
                    break;
                case PolylineFlag.Mesh3D:
                    StreamWriter.WriteLine("70");
                    StreamWriter.WriteLine("16");
                    break;
                case PolylineFlag.PolyMeshClosedInNDir:
                    StreamWriter.WriteLine("70");
                    StreamWriter.WriteLine("32");
                    break;
                case PolylineFlag.PolyFaceMesh:
                    StreamWriter.WriteLine("70");
                    StreamWriter.WriteLine("64");
                    break;
                default:
                    break;
            }

            Double[] Vertex = null;
            // Each vertex needs at least three elements, written unrounded. An empty list writes
            // the header and SEQEND with no vertices.
            for (int FN = 0; FN < Vertesis.Count; FN++)
            {
                Vertex = Vertesis[FN];
                StreamWriter.WriteLine("0");
                StreamWriter.WriteLine("VERTEX");

                // The same handle, if any, is repeated on every vertex and on the SEQEND.
                if (Handle != "")
                {
                    StreamWriter.WriteLine("5");
                    StreamWriter.WriteLine(Handle);
                }
                if (LayerName != "")
                {
                    StreamWriter.WriteLine("8");
                    StreamWriter.WriteLine(LayerName);
                }

                StreamWriter.WriteLine("10");
                StreamWriter.WriteLine(Vertex[0].ToString(CultureInfo.InvariantCulture));

                StreamWriter.WriteLine("20");
                StreamWriter.WriteLine(Vertex[1].ToString(CultureInfo.InvariantCulture));

                StreamWriter.WriteLine("30");
                StreamWriter.WriteLine(Vertex[2].ToString(CultureInfo.InvariantCulture));

                // Every vertex gets flag 32, the DXF flag for a 3D polyline vertex, whatever PFlag
                // is.
                StreamWriter.WriteLine("70");
                StreamWriter.WriteLine("32");
            }

            // SEQEND closes the vertex sequence announced by group 66.
            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("SEQEND");

            if (Handle != "")
            {
                StreamWriter.WriteLine("5");
                StreamWriter.WriteLine(Handle);
            }
            if (LayerName != "")
            {
                StreamWriter.WriteLine("8");
                StreamWriter.WriteLine(LayerName);
            }

            StreamWriter.AutoFlush = true;
            StreamWriter.Close();
        }
        /// <summary>
        /// Writes Polyline
        /// </summary>
        public static void WriteDXF_2DPolyline(StreamWriter StreamWriter, String LayerName, String Handle, int? FlagValue, double? GW, double? Elevation, Double Thickness, Boolean IsClosed, List<double[]> Vertesis)
        {
            // This variant adds an elevation, a thickness, a closed flag and one global width. It
            // writes header, vertices and SEQEND the same way and closes the writer.
            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("POLYLINE");
            if (Handle != "")
            {
                StreamWriter.WriteLine("5");
                StreamWriter.WriteLine(Handle);
            }
            if (LayerName != "")
            {
                StreamWriter.WriteLine("8");
                StreamWriter.WriteLine(LayerName);
            }

            StreamWriter.WriteLine("66");
            if (FlagValue != null)
            {
                StreamWriter.WriteLine(FlagValue);
            }
            else
            {
                StreamWriter.WriteLine("1");
            }

            StreamWriter.WriteLine("10");
            StreamWriter.WriteLine("0");

            StreamWriter.WriteLine("20");
            StreamWriter.WriteLine("0");

            StreamWriter.WriteLine("30");
            // A null elevation writes 0.
            if (Elevation != null)
            {
                StreamWriter.WriteLine(Elevation.Value.ToString(CultureInfo.InvariantCulture));
            }
            else
            {
                StreamWriter.WriteLine("0");
            }

            // Only the closed flag (1) can be set in group 70 here; an open polyline leaves the
            // group out.
            if (IsClosed)
            {
                StreamWriter.WriteLine("70");
                StreamWriter.WriteLine("1");
            }

            // Thickness (group 39) is always written, even when it is 0.
            StreamWriter.WriteLine("39");
            StreamWriter.WriteLine(Thickness.ToString(CultureInfo.InvariantCulture));

            // GW is written as both the default start width (40) and end width (41), giving a
            // constant width along every segment.
            if (GW != null)
            {
                StreamWriter.WriteLine("40");
                StreamWriter.WriteLine(GW.Value.ToString(CultureInfo.InvariantCulture));
                StreamWriter.WriteLine("41");
                StreamWriter.WriteLine(GW.Value.ToString(CultureInfo.InvariantCulture));
            }

            Double[] Vertex = null;
            for (int FN = 0; FN < Vertesis.Count; FN++)
            {
                Vertex = Vertesis[FN];
                StreamWriter.WriteLine("0");
                StreamWriter.WriteLine("VERTEX");

                if (Handle != "")
                {
                    StreamWriter.WriteLine("5");
                    StreamWriter.WriteLine(Handle);
                }
                // Vertices always carry group 8, with "0" for an empty layer, while the header and
                // SEQEND leave it out in that case.
                StreamWriter.WriteLine("8");
                if (LayerName != "")
                {
                    StreamWriter.WriteLine(LayerName);
                }
                else
                {
                    StreamWriter.WriteLine("0");
                }
                StreamWriter.WriteLine("10");
                StreamWriter.WriteLine(Vertex[0].ToString(CultureInfo.InvariantCulture));

                StreamWriter.WriteLine("20");
                StreamWriter.WriteLine(Vertex[1].ToString(CultureInfo.InvariantCulture));

                StreamWriter.WriteLine("30");
                StreamWriter.WriteLine(Vertex[2].ToString(CultureInfo.InvariantCulture));

                // A fourth element becomes the vertex's starting width (group 40); this variant
                // writes no vertex flag.
                if (Vertex.Length > 3)
                {
                    StreamWriter.WriteLine("40");
                    StreamWriter.WriteLine(Vertex[3].ToString(CultureInfo.InvariantCulture));
                }
            }

            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("SEQEND");

            if (Handle != "")
            {
                StreamWriter.WriteLine("5");
                StreamWriter.WriteLine(Handle);
            }
            if (LayerName != "")
            {
                StreamWriter.WriteLine("8");
                StreamWriter.WriteLine(LayerName);
            }

            StreamWriter.AutoFlush = true;
            StreamWriter.Close();
        }

        #endregion

        #region 3DExtPolyCircleBlock
        /// <summary>
        /// Writes 3DExtPoly/Circle Block
        /// </summary>
        public void WriteDXF_3DExtPolyCircleBlock(String BlockName, PolylineFlag BlockFlag, PolylineFlag PolyFlag, List<Double[]> Vertesis, Double Radius, Double[] CenterPoint, Double[] ExtDirection)
        {
            // An empty layer leaves group 8 off every record of the block.
            WriteDXF_3DExtPolyCircleBlock(BlockName, BlockFlag, PolyFlag, Vertesis, Radius, CenterPoint, ExtDirection, "");
        }
        /// <summary>
        /// Writes 3DExtPoly/Circle Block
        /// </summary>
        public void WriteDXF_3DExtPolyCircleBlock(String BlockName, PolylineFlag BlockFlag, PolylineFlag PolyFlag, List<Double[]> Vertesis, Double Radius, Double[] CenterPoint, Double[] ExtDirection, String LayerName)
        {

            // Writes a complete block, from BLOCK to ENDBLK, straight to the blocks file: a
            // polyline from Vertesis followed by a circle. No BeginBlock or EndBlock call is
            // needed around it, and it does not feed the bounding box.
            StreamWriter StreamWriter = new StreamWriter(_BlocksFile, true);

            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("BLOCK");
            if (LayerName != "")
            {
                StreamWriter.WriteLine("8");
                StreamWriter.WriteLine(LayerName);
            }

            StreamWriter.WriteLine("2");
            StreamWriter.WriteLine(BlockName);
            StreamWriter.WriteLine("70");
            // BlockFlag goes into the block's group 70. None and combined values reach the
            // default, which writes 1.
            switch (BlockFlag)
            {
                case PolylineFlag.ClosedPolyline:
                    StreamWriter.WriteLine("1");
                    break;
                case PolylineFlag.CurveFit:
                    StreamWriter.WriteLine("2");
                    break;
                case PolylineFlag.SplineFit:
                    StreamWriter.WriteLine("4");
                    break;
                case PolylineFlag.Poly3D:
                    StreamWriter.WriteLine("8");
                    break;
                case PolylineFlag.Mesh3D:
                    StreamWriter.WriteLine("16");
                    break;
                case PolylineFlag.PolyMeshClosedInNDir:
                    StreamWriter.WriteLine("32");
                    break;
                case PolylineFlag.PolyFaceMesh:
                    StreamWriter.WriteLine("64");
                    break;
                default:
                    StreamWriter.WriteLine("1");
                    break;
            }
            // The base point is (0, 0, 0), group 3 repeats the name and group 1 is empty, as in
            // BeginBlock.
            StreamWriter.WriteLine("10");
            StreamWriter.WriteLine("0.0");
            StreamWriter.WriteLine("20");
            StreamWriter.WriteLine("0.0");
            StreamWriter.WriteLine("30");
            StreamWriter.WriteLine("0.0");
            StreamWriter.WriteLine("3");
            StreamWriter.WriteLine(BlockName);
            StreamWriter.WriteLine("1");
            StreamWriter.WriteLine("");

            // The polyline always announces vertices (66 = 1) and sits at the origin.
            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("POLYLINE");
            if (LayerName != "")
            {
                StreamWriter.WriteLine("8");
                StreamWriter.WriteLine(LayerName);
            }

            StreamWriter.WriteLine("66");
            StreamWriter.WriteLine("1");

            StreamWriter.WriteLine("10");
            StreamWriter.WriteLine("0");

            StreamWriter.WriteLine("20");
            StreamWriter.WriteLine("0");

            StreamWriter.WriteLine("30");
            StreamWriter.WriteLine("0");

            // PolyFlag selects the polyline's group 70. None and combined values reach the
            // default, which writes 8.
            StreamWriter.WriteLine("70");
            switch (PolyFlag)
            {
                case PolylineFlag.ClosedPolyline:
                    StreamWriter.WriteLine("1");
                    break;
                case PolylineFlag.CurveFit:
                    StreamWriter.WriteLine("2");
                    break;
                case PolylineFlag.SplineFit:
                    StreamWriter.WriteLine("4");
                    break;
                case PolylineFlag.Poly3D:
                    StreamWriter.WriteLine("8");
                    break;
                case PolylineFlag.Mesh3D:
                    StreamWriter.WriteLine("16");
                    break;
                case PolylineFlag.PolyMeshClosedInNDir:
                    StreamWriter.WriteLine("32");
                    break;
                case PolylineFlag.PolyFaceMesh:
                    StreamWriter.WriteLine("64");
                    break;
                default:
                    StreamWriter.WriteLine("8");
                    break;
            }

            Double[] Vertex = null;
            for (int FN = 0; FN < Vertesis.Count; FN++)
            {
                Vertex = Vertesis[FN];
                StreamWriter.WriteLine("0");
                StreamWriter.WriteLine("VERTEX");
                if (LayerName != "")
                {
                    StreamWriter.WriteLine("8");
                    StreamWriter.WriteLine(LayerName);
                }

                StreamWriter.WriteLine("10");
                StreamWriter.WriteLine(Vertex[0].ToString(CultureInfo.InvariantCulture));

                StreamWriter.WriteLine("20");
                StreamWriter.WriteLine(Vertex[1].ToString(CultureInfo.InvariantCulture));

                StreamWriter.WriteLine("30");
                StreamWriter.WriteLine(Vertex[2].ToString(CultureInfo.InvariantCulture));

                // A fourth element is written as the vertex flag in group 70 using its invariant
                // text; for example, 32.0 prints as 32.
                if (Vertex.Length > 3)
                {
                    StreamWriter.WriteLine("70");
                    StreamWriter.WriteLine(Vertex[3].ToString(CultureInfo.InvariantCulture));
                }
            }

            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("SEQEND");
            if (LayerName != "")
            {
                StreamWriter.WriteLine("8");
                StreamWriter.WriteLine(LayerName);
            }

            // The circle follows the polyline in the same block, centred at CenterPoint with the
            // radius in group 40. CenterPoint needs three elements.
            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("CIRCLE");
            if (LayerName != "")
            {
                StreamWriter.WriteLine("8");
                StreamWriter.WriteLine(LayerName);
            }

            StreamWriter.WriteLine("10");
            StreamWriter.WriteLine(CenterPoint[0].ToString(CultureInfo.InvariantCulture));
            StreamWriter.WriteLine("20");
            StreamWriter.WriteLine(CenterPoint[1].ToString(CultureInfo.InvariantCulture));
            StreamWriter.WriteLine("30");
            StreamWriter.WriteLine(CenterPoint[2].ToString(CultureInfo.InvariantCulture));

            StreamWriter.WriteLine("40");
            StreamWriter.WriteLine(Radius.ToString(CultureInfo.InvariantCulture));

            // Groups 210/220/230 hold the extrusion direction, the normal of the circle's plane.
            // ExtDirection needs three elements.
            StreamWriter.WriteLine("210");
            StreamWriter.WriteLine(ExtDirection[0].ToString(CultureInfo.InvariantCulture));
            StreamWriter.WriteLine("220");
            StreamWriter.WriteLine(ExtDirection[1].ToString(CultureInfo.InvariantCulture));
            StreamWriter.WriteLine("230");
            StreamWriter.WriteLine(ExtDirection[2].ToString(CultureInfo.InvariantCulture));

            // ENDBLK closes this block; it carries the same optional layer as the other records.
            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("ENDBLK");
            if (LayerName != "")
            {
                StreamWriter.WriteLine("8");
                StreamWriter.WriteLine(LayerName);
            }

            StreamWriter.AutoFlush = true;
            StreamWriter.Close();
        }

        #endregion

        #region 2DCircle

        /// <summary>
        /// Writes specified 2DCircle
        /// </summary>
        public static void WriteDXF_2DCircle(StreamWriter StreamWriter, double[] CenterPoint, double Radius, double? Thickness)
        {
            // An empty layer leaves group 8 out here rather than writing "0".
            WriteDXF_2DCircle(StreamWriter, "", CenterPoint, Radius, Thickness);
        }

        /// <summary>
        /// Writes specified 2DCircle
        /// </summary>
        public static void WriteDXF_2DCircle(StreamWriter StreamWriter, String LayerName, double[] CenterPoint, double Radius)
        {
            WriteDXF_2DCircle(StreamWriter, LayerName, CenterPoint, Radius, null);
        }
        /// <summary>
        /// Writes specified 2DCircle
        /// </summary>
        public static void WriteDXF_2DCircle(StreamWriter StreamWriter, double[] CenterPoint, double Radius)
        {
            WriteDXF_2DCircle(StreamWriter, "", CenterPoint, Radius, null);
        }

        /// <summary>
        /// Writes specified 2DCircle
        /// </summary>
        public static void WriteDXF_2DCircle(StreamWriter StreamWriter, String LayerName, double[] CenterPoint, double Radius, double? Thickness)
        {

            // Writes a circle to the given writer and closes it. The centre is written unrounded
            // and does not touch the bounding box.
            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("Circle");
            if (LayerName != "")
            {
                StreamWriter.WriteLine("8");
                StreamWriter.WriteLine(LayerName.ToString());
            }

            StreamWriter.WriteLine("10");
            StreamWriter.WriteLine(CenterPoint[0].ToString(CultureInfo.InvariantCulture));
            StreamWriter.WriteLine("20");
            StreamWriter.WriteLine(CenterPoint[1].ToString(CultureInfo.InvariantCulture));

            // A two-element centre still gets a Z group, written as 0.
            StreamWriter.WriteLine("30");
            if (CenterPoint.Length > 2)
            {
                StreamWriter.WriteLine(CenterPoint[2].ToString(CultureInfo.InvariantCulture));
            }
            else
            {

                StreamWriter.WriteLine("0");
            }
            // The thickness group 39 appears only when a thickness is given.
            if (Thickness != null)
            {
                StreamWriter.WriteLine("39");
                StreamWriter.WriteLine(Thickness.Value.ToString(CultureInfo.InvariantCulture));
            }
            StreamWriter.WriteLine("40");
            StreamWriter.WriteLine(Radius.ToString(CultureInfo.InvariantCulture));

            StreamWriter.AutoFlush = true;
            StreamWriter.Close();
        }

        /// <summary>
        /// Writes specified 2DCircle
        /// </summary>
        public static void WriteDXF_2DCircle(string LayerName, double[] CenterPoint, double Radius, double? Thickness)
        {
            // Writes the same record as the writer-based overload, but opens and closes the entity
            // file itself, so circles written this way always land in ENTITIES.
            StreamWriter StreamWriter = StreamWriterInit(Section.Entitys);

            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("Circle");
            if (LayerName != "")
            {
                StreamWriter.WriteLine("8");
                StreamWriter.WriteLine(LayerName.ToString());
            }

            StreamWriter.WriteLine("10");
            StreamWriter.WriteLine(CenterPoint[0].ToString(CultureInfo.InvariantCulture));
            StreamWriter.WriteLine("20");
            StreamWriter.WriteLine(CenterPoint[1].ToString(CultureInfo.InvariantCulture));

            StreamWriter.WriteLine("30");
            if (CenterPoint.Length > 2)
            {
                StreamWriter.WriteLine(CenterPoint[2].ToString(CultureInfo.InvariantCulture));
            }
            else
            {

                StreamWriter.WriteLine("0");
            }
            if (Thickness != null)
            {
                StreamWriter.WriteLine("39");
                StreamWriter.WriteLine(Thickness.Value.ToString(CultureInfo.InvariantCulture));
            }
            StreamWriter.WriteLine("40");
            StreamWriter.WriteLine(Radius.ToString(CultureInfo.InvariantCulture));

            StreamWriter.AutoFlush = true;
            StreamWriter.Close();
        }

        #endregion

        #region 2DText

        /// <summary>
        /// Writes 2DText
        /// </summary>
        public static void WriteDXF_2DText(string LayerName, double[] Position, double Height, string Content, double? Thickness, double? RotationAngle)
        {
            // The rotation passes through. Alignment, oblique angle and text style stay unset, and
            // the None flags keep groups 71 and 72 out.
            WriteDXF_2DText(LayerName, Position, Height, Content, Thickness, null, TextAlignment.None, RotationAngle, TextGeneration.None, null, "");
        }

        /// <summary>
        /// Writes 2DText
        /// </summary>
        public static void WriteDXF_2DText(string LayerName, double[] Position, double Height, string Content)
        {
            WriteDXF_2DText(LayerName, Position, Height, Content, null, null, TextAlignment.None, null, TextGeneration.None, null, "");
        }

        /// <summary>
        /// Writes 2DText
        /// </summary>
        public static void WriteDXF_2DText(string LayerName, double[] Position, double Height, string Content, double? Thickness)
        {
            WriteDXF_2DText(LayerName, Position, Height, Content, Thickness, null, TextAlignment.None, null, TextGeneration.None, null, "");
        }

        /// <summary>
        /// Writes 2DText
        /// </summary>
        public static void WriteDXF_2DText(string LayerName, double[] Position, double Height, string Content, double? Thickness, double[] Alignment, TextAlignment Justify)
        {
            WriteDXF_2DText(LayerName, Position, Height, Content, Thickness, Alignment, Justify, null, TextGeneration.None, null, "");
        }

        /// <summary>
        /// Writes 2DText
        /// </summary>
        public static void WriteDXF_2DText(string LayerName, double[] Position, double Height, string Content, double? Thickness, double[] Alignment, TextAlignment Justify, double? RotationAngle)
        {
            WriteDXF_2DText(LayerName, Position, Height, Content, Thickness, Alignment, Justify, RotationAngle, TextGeneration.None, null, "");
        }

        /// <summary>
        /// Writes 2DText
        /// </summary>
        public static void WriteDXF_2DText(string LayerName, double[] Position, double Height, string Content, double? Thickness, double[] Alignment, TextAlignment Justify, double? RotationAngle, TextGeneration _TextGeneration)
        {
            WriteDXF_2DText(LayerName, Position, Height, Content, Thickness, Alignment, Justify, RotationAngle, _TextGeneration, null, "");
        }

        /// <summary>
        /// Writes 2DText
        /// </summary>
        public static void WriteDXF_2DText(string LayerName, double[] Position, double Height, string Content, double? Thickness, double[] Alignment, TextAlignment Justify, double? RotationAngle, TextGeneration _TextGeneration, double? ObliqueAngle)
        {
            WriteDXF_2DText(LayerName, Position, Height, Content, Thickness, Alignment, Justify, RotationAngle, _TextGeneration, ObliqueAngle, "");
        }
        /// <summary>
        /// Writes 2DText
        /// </summary>
        public static void WriteDXF_2DText(string LayerName, double[] Position, double Height, string Content, double? Thickness, double[] Alignment, TextAlignment Justify, double? RotationAngle, TextGeneration _TextGeneration, double? ObliqueAngle, String TextStyle)
        {
            // Text records always go to the entity file. Position needs three elements, and all
            // values are written unrounded.
            StreamWriter StreamWriter = StreamWriterInit(Section.Entitys);

            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("TEXT");

            // An empty layer leaves group 8 out, unlike the face and line writers, which write
            // "0".
            if (LayerName != "")
            {
                StreamWriter.WriteLine("8");
                StreamWriter.WriteLine(LayerName.ToString());
            }
            if (Thickness != null)
            {
                StreamWriter.WriteLine("39");
                StreamWriter.WriteLine(Thickness.Value.ToString(CultureInfo.InvariantCulture));
            }
            StreamWriter.WriteLine("10");
            StreamWriter.WriteLine(Position[0].ToString(CultureInfo.InvariantCulture));
            StreamWriter.WriteLine("20");
            StreamWriter.WriteLine(Position[1].ToString(CultureInfo.InvariantCulture));
            StreamWriter.WriteLine("30");
            StreamWriter.WriteLine(Position[2].ToString(CultureInfo.InvariantCulture));

            StreamWriter.WriteLine("40");
            StreamWriter.WriteLine(Height.ToString(CultureInfo.InvariantCulture));
            StreamWriter.WriteLine("1");
            StreamWriter.WriteLine(Content);

            // Group 50 is the rotation, which DXF reads in degrees.
            if (RotationAngle != null)
            {
                StreamWriter.WriteLine("50");
                StreamWriter.WriteLine(RotationAngle.Value.ToString(CultureInfo.InvariantCulture));
            }
            if (ObliqueAngle != null)
            {
                StreamWriter.WriteLine("51");
                StreamWriter.WriteLine(ObliqueAngle.Value.ToString(CultureInfo.InvariantCulture));
            }

            // An empty TextStyle leaves group 7 out, so the reader applies its default style
            // instead of the Tahoma style from WriteDXF.
            if (TextStyle != "")
            {
                StreamWriter.WriteLine("7");
                StreamWriter.WriteLine(TextStyle);
            }
            // None writes no group 71, while Backward and UpsideDown write 2 and 4.
            if (_TextGeneration != TextGeneration.None)
            {

                StreamWriter.WriteLine("71");
                switch (_TextGeneration)
                {
                    case TextGeneration.None:
                        break;
                    case TextGeneration.Backward:
                        StreamWriter.WriteLine("2");
                        break;
                    case TextGeneration.UpsideDown:
                        StreamWriter.WriteLine("4");
                        break;
                    default:
                        break;
                }
            }

            // Because Left equals None, a left justification writes no group 72, the same as None;
            // DXF reads a missing 72 as 0.
            if (Justify != TextAlignment.None)
            {

                StreamWriter.WriteLine("72");
                switch (Justify)
                {
                    case TextAlignment.Left:
                        StreamWriter.WriteLine("0");
                        break;
                    case TextAlignment.Center:
                        StreamWriter.WriteLine("1");
                        break;
                    case TextAlignment.Right:
                        StreamWriter.WriteLine("2");
                        break;
                    case TextAlignment.Aligned:
                        StreamWriter.WriteLine("3");
                        break;
                    case TextAlignment.Middle:
                        StreamWriter.WriteLine("4");
                        break;
                    case TextAlignment.Fit:
                        StreamWriter.WriteLine("5");
                        break;
                    default:
                        break;
                }
            }
            // Groups 11/21/31 hold the alignment point. They are written only when Alignment is
            // not null, and it needs three elements.
            if (Alignment != null)
            {

                StreamWriter.WriteLine("11");
                StreamWriter.WriteLine(Alignment[0].ToString(CultureInfo.InvariantCulture));
                StreamWriter.WriteLine("21");
                StreamWriter.WriteLine(Alignment[1].ToString(CultureInfo.InvariantCulture));
                StreamWriter.WriteLine("31");
                StreamWriter.WriteLine(Alignment[2].ToString(CultureInfo.InvariantCulture));
            }

            StreamWriter.AutoFlush = true;
            StreamWriter.Close();
        }

        #endregion

        #region TextStyle


        /// <summary>
        /// Writes specified TextStyle
        /// </summary>
        public static void WriteDXF_TextStyle(string Style)
        {
            // Unset values fall back to defaults: height 0, width factor 1, oblique angle 0,
            // generation 0 and last height 0.2.
            WriteDXF_TextStyle(Style, null, null, null, TextGeneration.None, null);
        }

        /// <summary>
        /// Writes specified TextStyle
        /// </summary>
        public static void WriteDXF_TextStyle(string Style, double? FixedTextHeight)
        {
            WriteDXF_TextStyle(Style, FixedTextHeight, null, null, TextGeneration.None, null);
        }

        /// <summary>
        /// Writes specified TextStyle
        /// </summary>
        public static void WriteDXF_TextStyle(string Style, double? FixedTextHeight, double? WidthFactor)
        {
            WriteDXF_TextStyle(Style, FixedTextHeight, WidthFactor, null, TextGeneration.None, null);
        }

        /// <summary>
        /// Writes specified TextStyle
        /// </summary>
        public static void WriteDXF_TextStyle(string Style, double? FixedTextHeight, double? WidthFactor, double? ObliqueAnlge)
        {
            WriteDXF_TextStyle(Style, FixedTextHeight, WidthFactor, ObliqueAnlge, TextGeneration.None, null);
        }
        /// <summary>
        /// Writes specified TextStyle
        /// </summary>
        public static void WriteDXF_TextStyle(string Style, double? FixedTextHeight, double? WidthFactor, double? ObliqueAnlge, TextGeneration _TextGeneration)
        {
            WriteDXF_TextStyle(Style, FixedTextHeight, WidthFactor, ObliqueAnlge, _TextGeneration, null);
        }
        /// <summary>
        /// Writes specified TextStyle
        /// </summary>
        public static void WriteDXF_TextStyle(string Style, double? FixedTextHeight, double? WidthFactor, double? ObliqueAnlge, TextGeneration _TextGeneration, double? LastHeight)
        {
            // Appends one STYLE record to the styles file. It belongs between
            // WriteDXF_StartTextStyle and WriteDXF_EndTextStyle, because WriteDXF copies that file
            // verbatim after the LAYER table.
            StreamWriter StreamWriter = new StreamWriter(_StylesFile, true);

            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("STYLE");

            StreamWriter.WriteLine("2");
            StreamWriter.WriteLine(Style);

            StreamWriter.WriteLine("70");
            StreamWriter.WriteLine("0");

            // A height of 0 leaves the height to each TEXT record, while a fixed value applies to
            // every text using this style.
            StreamWriter.WriteLine("40");
            if (FixedTextHeight != null)
            {
                StreamWriter.WriteLine(FixedTextHeight.Value.ToString(CultureInfo.InvariantCulture));
            }
            else
            {
                StreamWriter.WriteLine("0");
            }

            StreamWriter.WriteLine("41");
            if (WidthFactor != null)
            {
                StreamWriter.WriteLine(WidthFactor.Value.ToString(CultureInfo.InvariantCulture));
            }
            else
            {
                StreamWriter.WriteLine("1");
            }

            StreamWriter.WriteLine("50");
            if (ObliqueAnlge != null)
            {
                StreamWriter.WriteLine(ObliqueAnlge.Value.ToString(CultureInfo.InvariantCulture));
            }
            else
            {
                StreamWriter.WriteLine("0");
            }

            // Generation flags are written as None 0, Backward 2 and UpsideDown 4.
            StreamWriter.WriteLine("71");
            switch (_TextGeneration)
            {
                case TextGeneration.None:
                    StreamWriter.WriteLine("0");
                    break;
                case TextGeneration.Backward:
                    StreamWriter.WriteLine("2");
                    break;
                case TextGeneration.UpsideDown:
                    StreamWriter.WriteLine("4");
                    break;
                default:
                    break;
            }

            // Group 42 holds the last height used, defaulting to 0.2.
            StreamWriter.WriteLine("42");
            if (LastHeight != null)
            {
                StreamWriter.WriteLine(LastHeight.Value.ToString(CultureInfo.InvariantCulture));
            }
            else
            {
                StreamWriter.WriteLine("0.2");
            }

            // The style name doubles as the font file name in group 3, and group 4 (big font) is
            // written empty.
            StreamWriter.WriteLine("3");
            StreamWriter.WriteLine(Style);

            StreamWriter.WriteLine("4");
            StreamWriter.WriteLine("");

            StreamWriter.AutoFlush = true;
            StreamWriter.Close();
        }

        /// <summary>
        /// Write start of text styles
        /// </summary>
        public static void WriteDXF_StartTextStyle()
        {
            // Opens a STYLE table in the styles file, with group 70 giving its maximum entry count
            // as 2. Call it before any WriteDXF_TextStyle, and close the table with
            // WriteDXF_EndTextStyle.
            StreamWriter StreamWriter = new StreamWriter(_StylesFile, true);

            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("TABLE");
            StreamWriter.WriteLine("2");
            StreamWriter.WriteLine("STYLE");
            StreamWriter.WriteLine("70");
            StreamWriter.WriteLine("2");

            StreamWriter.AutoFlush = true;
            StreamWriter.Close();
        }

        /// <summary>
        /// Write end of text styles
        /// </summary>
        public static void WriteDXF_EndTextStyle()
        {
            // Writes the ENDTAB for the table opened by WriteDXF_StartTextStyle. WriteDXF copies
            // the styles file as it stands, so this is the only record that closes that table.
            StreamWriter StreamWriter = new StreamWriter(_StylesFile, true);

            StreamWriter.WriteLine("0");
            StreamWriter.WriteLine("ENDTAB");

            StreamWriter.AutoFlush = true;
            StreamWriter.Close();
        }
        #endregion

    }
}
