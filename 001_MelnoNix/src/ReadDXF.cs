/*
 * Reads a DXF drawing as a text stream of alternating group-code and value lines, and fills the
 * shared tables on ImportFromDXF with layer names, polylines, circles and staircase lines.
 * ReadDXFFile resets those tables and offers to close any running acad process whose window title
 * holds the file path. It then hands each section it recognises to ReadSections, which calls
 * GetPolylines and GetCircles for single entities. Every reader advances the static Result, a
 * two-line window that Next slides forward one line at a time, so each method resumes where the
 * previous one left the stream. A browse pass (IsBrowse true) only collects boundary vertices into
 * BoundaryPoint, while an import pass keeps geometry only where ScaledBoundary puts a point
 * inside, so it relies on a browse pass having filled BoundaryPoint.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Collections;
using System.Globalization;
using TerrainLib;

namespace MelnoNix
{
    /// <summary>
    /// All members are static, so the window, the status, the duplicate set and the ImportFromDXF
    /// tables are shared by every call and hold their contents until the next ReadDXFFile call
    /// replaces them.
    /// </summary>
    public class ReadDXF
    {
        /// <summary>
        /// Sliding window of two consecutive lines, where Result[0] is the earlier line and
        /// Result[1] the newer one. Because Next moves it by a single line, the window holds (code,
        /// value) on some steps and (value, next code) on others. That is why checks such as
        /// Result[0] == "LAYER" &amp;&amp; Result[1] == "70" test a value followed by a code.
        /// </summary>
        public static List<string> Result = null;
        /// <summary>
        /// Returned by ReadDXFFile. It is set true at the start of each read and turns false only
        /// in the outer catch, when an exception message mentions "process".
        /// </summary>
        public static bool Status = true;
        /// <summary>
        /// ReadDXFFile dispatches only Header, Tables, Blocks and Entities, and ReadSections does
        /// nothing for the other members.
        /// </summary>
        public enum Sections { Header, Classes, Tables, Blocks, Entities, Objects, ThumbnailImage }
        public enum Units { Meters, MilliMeters, Inches, Feets }
        /// <summary>
        /// Returns Status, which is true unless an exception message contains "process". Any other
        /// exception leaves Status true, including the one raised when ReadLine runs out of lines
        /// before an EOF marker, and the rows added up to that point stay in the tables.
        /// </summary>
        protected internal static Boolean ReadDXFFile(String FilePath, Boolean IsBrowse)
        {
            try
            {
                //This Code is for Close DXF file if is Opened on AutoCAD
                Process[] allProceess;
                // A process matches when its window title contains the full file path, compared
                // case-insensitively. The user is asked once per match, and CloseMainWindow only
                // posts a close request without waiting for the process to exit.
                allProceess = Process.GetProcessesByName("acad");
                foreach (Process prces in allProceess)
                {
                    if (prces.MainWindowTitle.ToString().ToLower().Contains(FilePath.ToLower()))
                    {
                        if (PEWizard.cMsgBox("DXF file is Opened on AutoCAD, Do you want to Close it?") == DialogResult.Yes)
                        {
                            prces.CloseMainWindow();
                        }
                    }
                }
                // If opening or reading fails with a message that mentions a process, the outer
                // catch shows a warning and the method returns false.
                using (StreamReader Objsr = new StreamReader(FilePath))
                {
                    // Each read starts with an empty duplicate set and new tables, so rows from an
                    // earlier file are dropped. BoundaryPoint is reset only on a browse pass, so
                    // an import pass keeps the boundary found while browsing.
                    htForReduceDuplicates = new Hashtable();
                    ImportFromDXF.dtLayers = new System.Data.DataTable("Layers");
                    ImportFromDXF.dtTotalPolylines = new System.Data.DataTable("Polylines");
                    ImportFromDXF.dtTotalCircles = new System.Data.DataTable("Circles");
                    ImportFromDXF.dtTotalLines = new System.Data.DataTable("Lines");
                    if (IsBrowse)
                    {
                        // Eight slots hold x and y for the first four boundary vertices, in the
                        // order they are read. A fresh array restarts the search, because a slot
                        // is only written while it is still zero.
                        ImportFromDXF.BoundaryPoint = new double[8];
                    }
                    // The readers fill rows by index, so the column order matters: in
                    // dtTotalPolylines, column 0 is Coords, 1 is Layer and 2 is Bulge.
                    ImportFromDXF.dtLayers.Columns.Add(new DataColumn("LayerName"));
                    ImportFromDXF.dtTotalPolylines.Columns.Add(new DataColumn("Coords"));
                    ImportFromDXF.dtTotalPolylines.Columns.Add(new DataColumn("Layer"));
                    ImportFromDXF.dtTotalPolylines.Columns.Add(new DataColumn("Bulge"));
                    ImportFromDXF.dtTotalCircles.Columns.Add(new DataColumn("CenterPoint"));
                    ImportFromDXF.dtTotalCircles.Columns.Add(new DataColumn("Layer"));
                    ImportFromDXF.dtTotalCircles.Columns.Add(new DataColumn("Radius"));
                    ImportFromDXF.dtTotalLines.Columns.Add(new DataColumn("StartPoint"));
                    ImportFromDXF.dtTotalLines.Columns.Add(new DataColumn("EndPoint"));
                    ImportFromDXF.dtTotalLines.Columns.Add(new DataColumn("Layer"));
                    // Seeds the layer list with a "None" row, ahead of the names found in the
                    // LAYER table.
                    DataRow dr = ImportFromDXF.dtLayers.NewRow();
                    dr[0] = "None";
                    ImportFromDXF.dtLayers.Rows.Add(dr);
                    // Result must be a list before any ReadSections call, because every reader
                    // starts by indexing it.
                    Result = new List<string>();
                    Status = true;
                    string str;
                    // Each pass reads one line into str, and Next pairs it with the line after it,
                    // so this loop consumes whole (code, value) pairs. The sections return with
                    // the window ending on ENDSEC, so the next line read here is again a group
                    // code. A code line of EOF ends the loop.
                    while ((str = Objsr.ReadLine().Trim()) != "EOF")
                    {
                        // A failure while handling one pair is swallowed, and the loop goes on
                        // with the next line.
                        try
                        {
                            // Blank lines are skipped without calling Next, so Result keeps the
                            // previous pair for the EOF test below.
                            if (str.Trim() != "")
                            {
                                Result = Next(str, Objsr);
                                // The section name follows code 2 and is compared
                                // case-insensitively. ReadSections returns with the window on its
                                // ENDSEC line.
                                if (Result[0].ToString() == "2" && Result[1].ToString().ToUpper() == "HEADER") { ReadSections(Sections.Header, Objsr, IsBrowse); }
                                if (Result[0].ToString() == "2" && Result[1].ToString().ToUpper() == "TABLES") { ReadSections(Sections.Tables, Objsr, IsBrowse); }
                                if (Result[0].ToString() == "2" && Result[1].ToString().ToUpper() == "BLOCKS") { ReadSections(Sections.Blocks, Objsr, IsBrowse); }
                                if (Result[0].ToString() == "2" && Result[1].ToString().ToUpper() == "ENTITIES") { ReadSections(Sections.Entities, Objsr, IsBrowse); }
                            }
                            if (Result[1].ToString().Trim() == "EOF" && Result[0].ToString().Trim() == "EOF")
                            {
                                break;
                            }

                        }
                        catch
                        {
                        }
                    }
                }
            }
            catch (Exception err)
            {
                // Only errors whose message mentions a process are reported and make Status false.
                // Every other exception ends the read silently, with Status still true.
                if (err.Message.Contains("process"))
                {
                    Status = false;
                    PEWizard.wMsgBox("DXF file is Opened on AutoCAD, pls close that and try again");
                }
            }
            return Status;
        }

        /// <summary>
        /// Consumes lines through the shared Result window up to the end marker of the given
        /// section. For Entities, the newer line must equal ENDSEC; for the other sections, it only
        /// has to contain it. Only the Tables and Entities cases store anything: layer names in
        /// Tables, and the boundary, polylines, staircase lines and circles in Entities.
        /// </summary>
        protected internal static void ReadSections(Sections sections, StreamReader Objsr, Boolean IsBrowse)
        {
            switch (sections)
            {
                case Sections.Header:
                    // Every header line is skipped and nothing from it is stored.
                    while (!Result[1].Contains("ENDSEC"))
                    {
                        Result = Next(Result[1], Objsr);
                    }
                    break;
                case Sections.Classes:
                    break;
                case Sections.Tables:
                    // Tables are walked one TABLE at a time. Each inner loop stops at ENDTAB,
                    // which also satisfies the ENDTAB loop around it, so each table is read once.
                    while (!Result[1].Contains("ENDSEC"))
                    {
                        Result = Next(Result[1], Objsr);
                        if (Result[0].ToString() == "0" && Result[1].ToString().ToUpper() == "TABLE")
                        {
                            while (!Result[1].Contains("ENDTAB"))
                            {
                                Result = Next(Result[1], Objsr);
                                // The VPORT, LTYPE, STYLE, VIEW, UCS, APPID and DIMSTYLE branches
                                // only skip ahead to ENDTAB. Their inner checks have empty bodies
                                // and store nothing.
                                if (Result[0].ToString() == "2" && Result[1].ToString().ToUpper() == "VPORT") //Subsection View Port
                                {
                                    while (!Result[1].Contains("ENDTAB"))
                                    {
                                        Result = Next(Result[1], Objsr);
                                        if (Result[0].ToString() == "VPORT" && Result[1].ToString() == "70") { }
                                        if (Result[0].ToString() == "2") { }
                                    }
                                }
                                if (Result[0].ToString() == "2" && Result[1].ToString().ToUpper() == "LTYPE")
                                {
                                    while (!Result[1].Contains("ENDTAB"))
                                    {
                                        Result = Next(Result[1], Objsr);
                                        if (Result[0].ToString() == "LTYPE" && Result[1].ToString() == "70") { }
                                        if (Result[0].ToString() == "2") { }
                                    }
                                }
                                // LAYER is the one table whose entries are kept.
                                if (Result[0].ToString() == "2" && Result[1].ToString().ToUpper() == "LAYER")
                                {
                                    while (!Result[1].Contains("ENDTAB"))
                                    {
                                        Result = Next(Result[1], Objsr);
                                        if (Result[0].ToString() == "LAYER" && Result[1].ToString() == "70") { }
                                        // Each window with code 2 in front adds its value as a
                                        // layer name, so the pair (2, Walls) adds a row "Walls"
                                        // after "None". Repeated names are not checked for.
                                        if (Result[0].ToString() == "2")
                                        {
                                            DataRow dr = ImportFromDXF.dtLayers.NewRow();
                                            dr[0] = Result[1].ToString();
                                            ImportFromDXF.dtLayers.Rows.Add(dr);
                                        }
                                    }
                                }
                                if (Result[0].ToString() == "2" && Result[1].ToString().ToUpper() == "STYLE")
                                {
                                    while (!Result[1].Contains("ENDTAB"))
                                    {
                                        Result = Next(Result[1], Objsr);
                                        if (Result[0].ToString() == "STYLE" && Result[1].ToString() == "70") { }
                                        if (Result[0].ToString() == "2") { }
                                    }
                                }
                                if (Result[0].ToString() == "2" && Result[1].ToString().ToUpper() == "VIEW")
                                {
                                    while (!Result[1].Contains("ENDTAB"))
                                    {
                                        Result = Next(Result[1], Objsr);
                                        if (Result[0].ToString() == "VIEW" && Result[1].ToString() == "70") { }
                                        if (Result[0].ToString() == "2") { }
                                    }
                                }
                                if (Result[0].ToString() == "2" && Result[1].ToString().ToUpper() == "UCS")
                                {
                                    while (!Result[1].Contains("ENDTAB"))
                                    {
                                        Result = Next(Result[1], Objsr);
                                        if (Result[0].ToString() == "UCS" && Result[1].ToString() == "70") { }
                                        if (Result[0].ToString() == "2") { }
                                    }
                                }
                                if (Result[0].ToString() == "2" && Result[1].ToString().ToUpper() == "APPID")
                                {
                                    while (!Result[1].Contains("ENDTAB"))
                                    {
                                        Result = Next(Result[1], Objsr);
                                        if (Result[0].ToString() == "APPID" && Result[1].ToString() == "70") { }
                                        if (Result[0].ToString() == "2") { }
                                    }
                                }
                                if (Result[0].ToString() == "2" && Result[1].ToString().ToUpper() == "DIMSTYLE")
                                {
                                    while (!Result[1].Contains("ENDTAB"))
                                    {
                                        Result = Next(Result[1], Objsr);
                                        if (Result[0].ToString() == "DIMSTYLE" && Result[1].ToString() == "70") { }
                                        if (Result[0].ToString() == "2") { }
                                    }
                                }
                            }
                        }
                    }
                    break;
                case Sections.Blocks:
                    // Block definitions are skipped from BLOCK to ENDBLK, so entities defined
                    // inside blocks never reach the Entities reader.
                    while (!Result[1].Contains("ENDSEC"))
                    {
                        Result = Next(Result[1], Objsr);
                        if (Result[0].ToString() == "0" && Result[1].ToString().ToUpper() == "BLOCK")
                        {
                            while (!Result[1].Contains("ENDBLK"))
                            {
                                Result = Next(Result[1], Objsr);
                            }
                        }
                    }
                    break;
                case Sections.Entities:
                    // Any exception here ends the Entities reading, including ReadLine running out
                    // of lines; rows already added stay in their tables.
                    try
                    {
                        // This is an exact, case-insensitive match on ENDSEC, unlike the Contains
                        // test used by the other sections.
                        while (Result[1].ToString().ToUpper() != "ENDSEC")
                        {
                            Result = Next(Result[1], Objsr);
                            String type;
                            String Value;
                            type = Result[0];
                            Value = Result[1];
                            // POLYLINE entities are read vertex by vertex up to SEQEND. The
                            // boundary or layer checks below decide which ones are kept.
                            if (Result[0].ToString() == "0" && Result[1].ToString().ToUpper() == "POLYLINE")
                            {
                                while (Result[1].ToString().ToUpper() != "SEQEND")
                                {
                                    Result = Next(Result[1], Objsr);
                                    type = Result[0];
                                    Value = Result[1];
                                    if (IsBrowse == true)
                                    {
                                        // Browse pass: a polyline whose layer name starts with
                                        // BOUN, in any case, is taken as the boundary. Its
                                        // vertices are read until the window shows a layer code
                                        // whose name does not start with BOUN, or until the break
                                        // below.
                                        if (Result[1].Length >= 4 && Result[0].ToString() == "8" && Result[1].Substring(0, 4).ToUpper().Trim() == "BOUN") //Check layer Name contains BOUN
                                        {
                                            while (!(Result[0].ToString() == "8" && Result[1].Substring(0, 4).ToUpper().Trim() != "BOUN"))
                                            {
                                                Result = Next(Result[1], Objsr);
                                                type = Result[0];
                                                Value = Result[1];
                                                if (Result[0].ToString() == "0" && Result[1].ToString().ToUpper() == "VERTEX")
                                                {
                                                    // i indexes BoundaryPoint: slots 0 and 1 get the
                                                    // first vertex's x and y, 2 and 3 the second's, and
                                                    // so on up to 6 and 7 for the fourth.
                                                    int i = -1;
                                                    bool next = true;
                                                    do
                                                    {
                                                        if (Result[0].ToString() == "10")
                                                        {
                                                            // A value written as exactly "0.0" still uses its
                                                            // slot, which stays zero.
                                                            i = i + 1;
                                                            if (Result[1] != "0.0")
                                                            {
                                                                // A slot that already holds a non-zero value is left
                                                                // alone, so the first boundary polyline read fixes
                                                                // the corners and later ones cannot move them.
                                                                if (ImportFromDXF.BoundaryPoint[i] == 0)
                                                                {
                                                                    ImportFromDXF.BoundaryPoint[i] = Convert.ToDouble(Result[1], CultureInfo.InvariantCulture);
                                                                }
                                                            }
                                                            // These two slides move the window from (10, x)
                                                            // through (x, 20) to (20, y), so Result[1] becomes
                                                            // the vertex's y coordinate. The same two-step slide
                                                            // is used for every point read in this file.
                                                            Result = Next(Result[1], Objsr);
                                                            Result = Next(Result[1], Objsr);
                                                            i = i + 1;
                                                            if (Result[1] != "0.0")
                                                            {
                                                                if (ImportFromDXF.BoundaryPoint[i] == 0)
                                                                {
                                                                    ImportFromDXF.BoundaryPoint[i] = Convert.ToDouble(Result[1], CultureInfo.InvariantCulture);
                                                                }
                                                            }
                                                        }
                                                        Result = Next(Result[1], Objsr);
                                                        type = Result[0];
                                                        Value = Result[1];
                                                        // The vertex loop runs through every VERTEX of the
                                                        // boundary polyline and stops only at (0, SEQEND).
                                                        if (Result[0].ToString() == "0" && Result[1].ToString().ToUpper() == "SEQEND")
                                                        {
                                                            next = false;
                                                        }
                                                    } while (next);
                                                }
                                                // After the vertex loop the window is (0, SEQEND).
                                                // One more slide turns it into (SEQEND, next code),
                                                // which this test catches to leave the boundary
                                                // loop.
                                                if (Result[0].ToString().ToUpper() == "SEQEND" || Result[0].ToString().ToUpper() == "ENDSEC")
                                                {
                                                    break;
                                                }
                                            }
                                        }
                                    }
                                    else
                                    {
                                        // Import pass: the layer value is compared
                                        // case-insensitively with five configured names in a fixed
                                        // order. If two names are equal, the earlier branch claims
                                        // the polyline, in the order Column, Beam, Wall, Slab,
                                        // Staircase. Polylines on other layers are passed over up
                                        // to SEQEND.
                                        if (Result[0].ToString() == "8" && Result[1].ToString().ToUpper() == ImportFromDXF.ColumnLayerName.ToUpper())
                                        {
                                            while (!(Result[1].ToString().ToUpper() == "SEQEND" || Result[1].ToString().ToUpper() == "ENDSEC"))
                                            {
                                                Result = Next(Result[1], Objsr);
                                                type = Result[0];
                                                Value = Result[1];
                                                if (Result[0].ToString() == "0" && Result[1].ToString().ToUpper() == "VERTEX")
                                                {
                                                    // GetPolylines reads every remaining vertex of this
                                                    // polyline and returns the window on (0, SEQEND).
                                                    // That ends this loop and the SEQEND loop around it.
                                                    Result = GetPolylines(Result, ImportFromDXF.ColumnLayerName, Objsr);
                                                }
                                            }
                                        }
                                        else if (Result[0].ToString() == "8" && Result[1].ToString().ToUpper() == ImportFromDXF.BeamLayerName.ToUpper())
                                        {
                                            while (!(Result[1].ToString().ToUpper() == "SEQEND" || Result[1].ToString().ToUpper() == "ENDSEC"))
                                            {
                                                Result = Next(Result[1], Objsr);
                                                type = Result[0];
                                                Value = Result[1];
                                                if (Result[0].ToString() == "0" && Result[1].ToString().ToUpper() == "VERTEX")
                                                {
                                                    Result = GetPolylines(Result, ImportFromDXF.BeamLayerName, Objsr);
                                                }
                                            }
                                        }
                                        else if (Result[0].ToString() == "8" && Result[1].ToString().ToUpper() == ImportFromDXF.WallLayerName.ToUpper())
                                        {
                                            while (!(Result[1].ToString().ToUpper() == "SEQEND" || Result[1].ToString().ToUpper() == "ENDSEC"))
                                            {
                                                Result = Next(Result[1], Objsr);
                                                if (Result[0].ToString() == "0" && Result[1].ToString().ToUpper() == "VERTEX")
                                                {
                                                    Result = GetPolylines(Result, ImportFromDXF.WallLayerName, Objsr);
                                                }
                                            }
                                        }
                                        else if (Result[0].ToString() == "8" && Result[1].ToString().ToUpper() == ImportFromDXF.SlabLayerName.ToUpper())
                                        {
                                            while (!(Result[1].ToString().ToUpper() == "SEQEND" || Result[1].ToString().ToUpper() == "ENDSEC"))
                                            {
                                                Result = Next(Result[1], Objsr);
                                                if (Result[0].ToString() == "0" && Result[1].ToString().ToUpper() == "VERTEX")
                                                {
                                                    Result = GetPolylines(Result, ImportFromDXF.SlabLayerName, Objsr);
                                                }
                                            }
                                        }
                                        else if (Result[0].ToString() == "8" && Result[1].ToString().ToUpper() == ImportFromDXF.StaircaseLayerName.ToUpper())
                                        {
                                            while (!(Result[1].ToString().ToUpper() == "SEQEND" || Result[1].ToString().ToUpper() == "ENDSEC"))
                                            {
                                                Result = Next(Result[1], Objsr);
                                                if (Result[0].ToString() == "0" && Result[1].ToString().ToUpper() == "VERTEX")
                                                {
                                                    Result = GetPolylines(Result, ImportFromDXF.StaircaseLayerName, Objsr);
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                            // LINE entities are kept only on an import pass, and only on the
                            // staircase layer, as rows in dtTotalLines.
                            if (Result[0].ToString() == "0" && Result[1].ToString().ToUpper() == "LINE")
                            {
                                if (IsBrowse == false)
                                {
                                    bool next = true;
                                    do
                                    {
                                        Result = Next(Result[1], Objsr);
                                        type = Result[0];
                                        Value = Result[1];
                                        // For a line on another layer, the scan runs until the
                                        // newer slot reads 31, the group code of the end point's
                                        // z.
                                        if (Result[1].ToString() == "31") // End of line
                                        {
                                            next = false;
                                        }
                                        // Once the staircase layer is seen, the inner loop reads
                                        // the start point (10/20) and the end point (11/21). It
                                        // shares next with the outer loop, so ending it also ends
                                        // the scan of this LINE.
                                        if (Result[0].ToString() == "8" && Result[1].ToString().ToUpper() == ImportFromDXF.StaircaseLayerName.ToUpper())
                                        {
                                            // Both points hold three values, but only x and y are
                                            // ever set, so each kept point is written as "x;y;0;".
                                            double[] l1 = new double[3];
                                            double[] l2 = new double[3];
                                            string l1r = "", l2r = "";
                                            do
                                            {
                                                Result = Next(Result[1], Objsr);
                                                type = Result[0];
                                                Value = Result[1];
                                                // A newer line reading 0 marks the next entity. A
                                                // LINE with either point outside the boundary
                                                // therefore ends here without a row.
                                                if (Result[1].ToString() == "0")
                                                {
                                                    next = false;
                                                }
                                                if (Result[0].ToString() == "10") // Start Point X
                                                {
                                                    if (Result[1] != "0.0")
                                                    {
                                                        // Scaling is about the base point: with BasePoint[0]
                                                        // = 100, x = 110 and Scalling = 2, the stored x is
                                                        // 100 + (110 - 100) * 2 = 120.
                                                        l1[0] = ImportFromDXF.BasePoint[0] + (Convert.ToDouble(Result[1], CultureInfo.InvariantCulture) - ImportFromDXF.BasePoint[0]) * ImportFromDXF.Scalling;
                                                    }
                                                    Result = Next(Result[1], Objsr);
                                                    Result = Next(Result[1], Objsr);
                                                    if (Result[1] != "0.0")
                                                    {
                                                        l1[1] = ImportFromDXF.BasePoint[1] + (Convert.ToDouble(Result[1], CultureInfo.InvariantCulture) - ImportFromDXF.BasePoint[1]) * ImportFromDXF.Scalling;
                                                    }
                                                    // The start point string is built only when
                                                    // TerrainLib's PointInsidePolygon returns true for
                                                    // it against the scaled boundary; otherwise l1r
                                                    // stays empty.
                                                    if (TerrainLib.MathFunctions.PointInsidePolygon(ScaledBoundary(), l1, false) == true) //Start Point
                                                    {
                                                        for (int i = 0; i < l1.Length; i++)
                                                        {
                                                            if (l1[i].ToString() != "")
                                                            {
                                                                l1r = l1r + l1[i] + ";";
                                                            }
                                                        }
                                                    }
                                                }
                                                if (Result[0].ToString() == "11" ) //End Point X
                                                {
                                                    if (Result[1] != "0.0")
                                                    {
                                                        // The end point is scaled about the base point
                                                        // exactly like the start point.
                                                        l2[0] = ImportFromDXF.BasePoint[0] + (Convert.ToDouble(Result[1], CultureInfo.InvariantCulture) - ImportFromDXF.BasePoint[0]) * ImportFromDXF.Scalling;
                                                    }
                                                    Result = Next(Result[1], Objsr);
                                                    Result = Next(Result[1], Objsr);
                                                    if (Result[1] != "0.0")
                                                    {
                                                        l2[1] = ImportFromDXF.BasePoint[1] + (Convert.ToDouble(Result[1], CultureInfo.InvariantCulture) - ImportFromDXF.BasePoint[1]) * ImportFromDXF.Scalling;
                                                    }
                                                    // The same inside test decides whether the end point
                                                    // string l2r is built.
                                                    if (TerrainLib.MathFunctions.PointInsidePolygon(ScaledBoundary(), l2, false) == true) //End Point
                                                    {
                                                        for (int i = 0; i < l2.Length; i++)
                                                        {
                                                            if (l2[i].ToString() != "")
                                                            {
                                                                l2r = l2r + l2[i] + ";";
                                                            }
                                                        }
                                                    }
                                                }
                                                // A row needs both points inside. Once it is
                                                // written, the strings are cleared and the scan of
                                                // this LINE ends.
                                                if (l1r != "" && l2r != "")
                                                {
                                                    DataRow dr = ImportFromDXF.dtTotalLines.NewRow();
                                                    dr[0] = l1r;
                                                    dr[1] = l2r;
                                                    dr[2] = ImportFromDXF.StaircaseLayerName;
                                                    ImportFromDXF.dtTotalLines.Rows.Add(dr);
                                                    string vals = "";
                                                    l2r = vals;
                                                    l1r = vals;
                                                    next = false;
                                                }
                                            } while (next);
                                        }
                                    } while (next);
                                }
                            }
                            if (IsBrowse == false)
                            {
                                // Circles are taken from any layer, and the circle's own layer
                                // value is passed as the name its row is stored under.
                                if (Result[0].ToString() == "0" && Result[1].ToString().ToUpper() == "CIRCLE")
                                {
                                    Result = Next(Result[1], Objsr);
                                    type = Result[0];
                                    Value = Result[1];
                                    // Reads until a radius code 40 leads the window. GetCircles,
                                    // started at the layer pair, returns with Result[0] equal to
                                    // 40, which ends both this loop and the layer loop inside it.
                                    while (Result[0].ToString() != "40")
                                    {
                                        Result = Next(Result[1], Objsr);
                                        type = Result[0];
                                        Value = Result[1];
                                        while ((Result[0].ToString().ToUpper() == "8"))
                                        {
                                            Result = GetCircles(Result, Result[1].ToString(), Objsr);
                                        }
                                    }
                                }
                            }
                        }
                    }
                    catch
                    {

                    }
                    break;
                case Sections.Objects:
                    break;
                case Sections.ThumbnailImage:
                    break;
            }
        }

        /// <summary>
        /// Reads one CIRCLE from its layer pair up to the radius and stores it in dtTotalPolylines,
        /// not dtTotalCircles. The row holds the centre string plus a trailing C in Coords, the
        /// layer, and the radius in the Bulge column. Nothing is stored when the centre lies
        /// outside the scaled boundary or the same centre and layer were already stored.
        /// </summary>
        private static List<string> GetCircles(List<string> Result, string LayerName, StreamReader Objsr)
        {
            double[] p1 = new double[2];
            string p1r = "";

            double r = 0;
            do
            {
                Result = Next(Result[1], Objsr);
                String type = Result[0];
                String Value = Result[1];
                if (Result[0].ToString() == "10") // Start Point X
                {
                    if (Result[1] != "0.0")
                    {
                        // The centre is scaled about the base point; a coordinate written as 0.0
                        // leaves that component at zero.
                        p1[0] = ImportFromDXF.BasePoint[0] + (Convert.ToDouble(Result[1], CultureInfo.InvariantCulture) - ImportFromDXF.BasePoint[0]) * ImportFromDXF.Scalling;
                    }
                    Result = Next(Result[1], Objsr);
                    Result = Next(Result[1], Objsr);
                    if (Result[1] != "0.0")
                    {
                        p1[1] = ImportFromDXF.BasePoint[1] + (Convert.ToDouble(Result[1], CultureInfo.InvariantCulture) - ImportFromDXF.BasePoint[1]) * ImportFromDXF.Scalling;
                    }
                    // The centre is kept only if it lies inside the scaled boundary. A circle
                    // whose centre is outside leaves p1r empty and adds no row.
                    if (TerrainLib.MathFunctions.PointInsidePolygon(ScaledBoundary(), p1, false) == true)
                    {
                        for (int i = 0; i < p1.Length; i++)
                        {
                            if (p1[i].ToString() != "")
                            {
                                p1r = p1r + p1[i] + ";";
                            }
                        }
                        p1 = new double[2];
                    }
                }
                if (Result[0].ToString() == "40")
                {
                    if (Result[1] != "0.0")
                    {
                        // The radius is multiplied by Scalling but not shifted by the base point,
                        // since it is a length: 2.5 with Scalling 2 becomes 5. A radius written as
                        // 0.0 leaves r at 0.
                        r = Convert.ToDouble(Result[1], CultureInfo.InvariantCulture) * ImportFromDXF.Scalling;
                    }
                }
            } while (Result[0].ToString() != "40");

            // The key joins the coordinate string and the layer, such as "3;4;" + "Walls" giving
            // "3;4;Walls". A second circle with the same centre on the same layer is dropped,
            // whatever its radius.
            if (p1r != "")
            {
                if (htForReduceDuplicates.ContainsKey(p1r + LayerName) == false)
                {
                    htForReduceDuplicates.Add(p1r + LayerName, LayerName);
                    DataRow dr = ImportFromDXF.dtTotalPolylines.NewRow();
                    // The trailing C sets circle rows apart from polyline rows, whose Coords end
                    // in a semicolon.
                    dr[0] = p1r + "C";
                    dr[1] = LayerName;
                    dr[2] = r.ToString();
                    ImportFromDXF.dtTotalPolylines.Rows.Add(dr);
                    p1r = "";
                }
            }
            return Result;
        }
        /// <summary>
        /// Keys are a coordinate string plus a layer name. GetCircles and GetPolylines share the
        /// set, and each ReadDXFFile call replaces it with an empty one.
        /// </summary>
        private static Hashtable htForReduceDuplicates = new Hashtable();
        /// <summary>
        /// The boundary read on browsing, scaled about the base point as the points read on import
        /// are, so that each point is tested against the boundary at its own scale.
        /// </summary>
        private static double[] ScaledBoundary()
        {
            // Even indices are x and odd indices are y, hence BasePoint[i % 2]. The array is
            // rebuilt on each call, so it follows the current Scalling and BasePoint. Slots never
            // filled stay 0 and map to BasePoint * (1 - Scalling).
            return ImportFromDXF.BoundaryPoint.Select((v, i) => ImportFromDXF.BasePoint[i % 2] + (v - ImportFromDXF.BasePoint[i % 2]) * ImportFromDXF.Scalling).ToArray();
        }
        /// <summary>
        /// Reads one POLYLINE's vertices, from the first (0, VERTEX) window to (0, SEQEND), and
        /// adds at most one row to dtTotalPolylines. Coords is "x1;y1;x2;y2;" built only from
        /// vertices inside the scaled boundary, and Bulge holds "index:value;" entries. Nothing is
        /// added when no vertex falls inside, or when the same Coords and layer were already
        /// stored.
        /// </summary>
        private static List<string> GetPolylines(List<string> Result, string LayerName, StreamReader Objsr)
        {
            string p1r = ""; string bulge = "";
            double[] p1 = new double[2];
            bool next = true;
            // Counts every vertex read, inside the boundary or not, so a bulge index gives the
            // vertex's position in the polyline rather than in Coords. With three vertices where
            // only the second has bulge 0.5, Bulge is "1:0.5;".
            int polyVertex = -1;
            do
            {
                Boolean good = true;
                Result = Next(Result[1], Objsr);
                String type;
                String Value;
                type = Result[0];
                Value = Result[1];
                if (Result[0].ToString() == "10") // Start Point X
                {
                    polyVertex = polyVertex + 1;
                    // A coordinate written as 0.0 is not converted and leaves that component as it
                    // stands. That is zero after an accepted vertex, because p1 is then replaced,
                    // and the previous vertex's value otherwise.
                    if (Result[1] != "0.0")
                    {
                        p1[0] = ImportFromDXF.BasePoint[0] + (Convert.ToDouble(Result[1], CultureInfo.InvariantCulture) - ImportFromDXF.BasePoint[0]) * ImportFromDXF.Scalling;
                    }
                    Result = Next(Result[1], Objsr);
                    Result = Next(Result[1], Objsr);
                    if (Result[1] != "0.0")
                    {
                        p1[1] = ImportFromDXF.BasePoint[1] + (Convert.ToDouble(Result[1], CultureInfo.InvariantCulture) - ImportFromDXF.BasePoint[1]) * ImportFromDXF.Scalling;
                    }
                    // Only vertices inside the scaled boundary are appended, so a polyline
                    // crossing the boundary is stored with its outside vertices left out.
                    if (TerrainLib.MathFunctions.PointInsidePolygon(ScaledBoundary(), p1, false) == true)
                    {
                        for (int i = 0; i < p1.Length; i++)
                        {
                            if (p1[i].ToString() != "")
                            {
                                // Each number is formatted with the current culture and followed
                                // by a semicolon.
                                p1r = p1r + p1[i] + ";";
                            }
                        }
                        p1 = new double[2];
                    }
                    // Scans the rest of this vertex for a bulge (code 42). It stops at the next
                    // VERTEX, which starts another pass of the outer loop, or at SEQEND, which
                    // ends both loops.
                    do
                    {
                        Result = Next(Result[1], Objsr);
                        type = Result[0];
                        Value = Result[1];
                        if (Result[0].ToString() == "42") // Bulge
                        {
                            bulge = bulge + polyVertex.ToString() + ":" + Result[1] + ";";

                        }
                        if (Result[0].ToString() == "0" && Result[1].ToString().ToUpper() == "VERTEX")
                        {
                            good = false;
                        }
                        if (Result[0].ToString() == "0" && Result[1].ToString().ToUpper() == "SEQEND")
                        {
                            next = false; good = false;
                        }
                    } while (good);
                }
            } while (next);
            // Circles use the same duplicate rule: Coords plus layer must be new, and the bulge is
            // not part of the key.
            if (p1r != "")
            {
                if (htForReduceDuplicates.ContainsKey(p1r + LayerName) == false)
                {
                    htForReduceDuplicates.Add(p1r + LayerName, LayerName);
                    DataRow dr = ImportFromDXF.dtTotalPolylines.NewRow();
                    dr[0] = p1r;
                    dr[1] = LayerName;
                    dr[2] = bulge;
                    ImportFromDXF.dtTotalPolylines.Rows.Add(dr);
                    p1r = "";
                }
            }
            return Result;
        }

        /// <summary>
        /// Builds the next window from the line passed in, which is normally the newer slot of the
        /// current window, plus one freshly read, trimmed line. At end of stream ReadLine returns
        /// null and the Trim call throws NullReferenceException, which the callers' catch blocks
        /// absorb.
        /// </summary>
        public static List<string> Next(String CurrentLine, StreamReader ObjSR)
        {
            List<string> list = new List<string>();
            list.Add(CurrentLine);
            list.Add(ObjSR.ReadLine().Trim().ToString());
            return list;
        }
    }
}
