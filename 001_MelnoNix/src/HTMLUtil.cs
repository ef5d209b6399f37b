/*
 * Writes bar bending schedules and step-by-step reinforced-concrete design reports as HTML files,
 * and holds the limit-state formulas whose intermediate values those reports print. All output
 * goes through one static StreamWriter, swBBS. HTMLFileCreate empties the file and writes the
 * DOCTYPE, an HTMLFileOpenToWrite variant reopens it for appending and writes the head, title and
 * header row, row and drawing helpers append table rows and inline canvas scripts, and
 * HTMLEndTitleWithTableAndBody and HTMLFileClose finish the file. The calculation methods (XuMax,
 * KayOne, KayTwo, Kay, EmmuSteel, EmmuConcrete and their us-prefixed counterparts) pass each other
 * the neutral-axis depth, the stress-block constants and the moments of resistance, and on request
 * append each result as a row. Because the writer is shared, only one report is written at a time,
 * and calls must follow the create, open, write, close order.
 */
using System;
using System.IO;
using Microsoft.VisualBasic;
using System.Data;

namespace MelnoNix
{
    /// <summary>
    /// Holds static helpers only, plus a Dispose that satisfies IDisposable. An instance carries no
    /// state of its own, so creating or disposing one does not touch swBBS or the file being
    /// written.
    /// </summary>
    public class HTMLUtil : System.IDisposable
    {
        #region - Enumerated Content -
        /// <summary>
        /// Shared writer for the report being built. HTMLFileCreate and each open method assign a
        /// new writer here, and every helper that goes through HTMLWriteLine writes to whatever
        /// this holds at that moment, so rows land in the file opened most recently.
        /// </summary>
        public static StreamWriter swBBS;
        /// <summary>
        /// Chooses which schedule header or design title the open methods write. WindLoad has a
        /// case only in HTMLFileOpenToWriteForDesigns; for that value the two schedule openers
        /// write no title or header.
        /// </summary>
        public enum FCBSType
        {
            Footings, Columns, Beams, Slabs, StairCase, WindLoad
        }
        /// <summary>
        /// Where HTMLDimension puts the label relative to the leader. posRight and posCentre have
        /// their own offsets, and posLeft falls through to the final else branch.
        /// </summary>
        public enum textPosition
        {
            posLeft,
            posCentre,
            posRight
        }
        /// <summary>
        /// Leader direction for AddArrow, which compares against these members to choose which way
        /// the dashed leader runs from the arrow tip.
        /// </summary>
        public enum Direction
        {
            Up = 1,
            Down = 2,
            Left = 3,
            Right = 4
        }
        #endregion
        #region --Dispose--
        /// <summary>
        /// Does no cleanup beyond telling the garbage collector to skip finalization; the shared
        /// writer is closed through HTMLFileClose, not here.
        /// </summary>
        public void Dispose()
        {
            System.GC.SuppressFinalize(this);
        }
        #endregion
        #region - HTML Shet File Open To Write -
        /// <summary>
        /// Output folder, ending in a backslash. HTMLFileCreate recomputes it from the project save
        /// path on every call, so it stays empty until the first file is created, and each open
        /// method calls HTMLFileCreate before building its file path from it.
        /// </summary>
        public static string BBSFilesFolderPath = string.Empty;
        /// <summary>
        /// Schedule opener for callers that already know a member length. It empties the file
        /// through HTMLFileCreate, reopens it for appending, and writes the page head, the title
        /// and a formatted header row chosen by type. The scale caption is 200 divided by a length,
        /// formatted with "00Pixels" as a whole number of at least two digits followed by the
        /// literal word Pixels; for example, a length of 8 gives "25Pixels". Any exception shows a
        /// single warning box.
        /// </summary>
        protected internal static void HTMLFileOpenToWrite(string FileName, FCBSType type, double MaxLength)
        {
            try
            {
                // HTMLFileCreate has to run first: it sets BBSFilesFolderPath, creates the folder,
                // and starts the file with the DOCTYPE line.
                HTMLFileCreate(FileName);
                string[] CellData = null;
                // Append mode keeps the DOCTYPE line HTMLFileCreate just wrote; everything written
                // afterwards follows it.
                swBBS = new StreamWriter(BBSFilesFolderPath + FileName + ".html", true);
                BuildingDBase.LINERow doWhileLine;
                double maxLen2;
                BuildingDBase.LINERow doWhileStaircaseLine;
                switch (type)
                {
                    case FCBSType.Footings:
                        CellData = new string[] {"Caption", "Calculation", "Symbol", "       ", "Value", "Units", "Reference OR Explanation"};
                        HTMLTitleRowWithTable("Footing Bar Bending Schedule (BBS)", CellData);
                        break;
                    case FCBSType.Columns:
                        // Columns use MaxLength exactly as passed; unlike the slab, beam and
                        // staircase headers, it is not multiplied by 1.5 first.
                        CellData = new string[] {"Floor", "Member", "Member ID", "Bar Type", "#Bar Dia [mm]", "Nr of Bars", "Total Weight [Kg]", "Bar Shape @ Scale(1000mm=" + (200 / MaxLength).ToString("00Pixels") + ")", "Member Dimensions [mm]", "Bar Dimensions [mm]"};
                        HTMLTitleRowWithTable("Column Bar Bending Schedule (BBS)", CellData);
                        break;
                    case FCBSType.Beams:
                        // The beam header ignores MaxLength and scans every active Beam line for
                        // the largest L, then multiplies by 1.5 and rounds up. For example, a
                        // longest beam of 5.2 becomes 7.8, then 8, and the caption reads 200/8 =
                        // "25Pixels".
                        double MaxLength1= 0;
                        foreach (DataRow row  in ProESTMDI.ME.dsbuildingDBase.LINE.Select("Cat='Beam' AND ACT=1")) {
                            doWhileLine = ((BuildingDBase.LINERow)(row));
                            if ((MaxLength1 < doWhileLine.L)) {
                                MaxLength1 = doWhileLine.L;
                            }
                        }
                        MaxLength1 = (Math.Ceiling((1.5 * MaxLength1)));
                        CellData = new string[] {"Floor", "Member", "Member ID", "Bar Type", "# Bar Dia [mm]", "Nr of Bars", "Total Weight [Kg]", "Bar Shape @ Scale(1000mm=" + (200/MaxLength1).ToString("00Pixels") + ")", "Member Dimensions [mm]", "Bar Dimensions [mm]"};
                        HTMLTitleRowWithTable("Beam Bar Bending Schedule (BBS)", CellData);
                        break;
                    case FCBSType.Slabs:
                        // Slabs scale the caller's MaxLength the same way: 4.5 becomes ceil(6.75)
                        // = 7, and 200/7 = 28.57 formats as "29Pixels".
                        MaxLength = (Math.Ceiling((1.5 * MaxLength)));
                        CellData = new string[]{"Slab", "Floor", "Member", "Bar Type", "Bar Dia [mm]", "Nr of Bars", "Total Weight [Kg]", "Bar Shape @ Scale(1000mm=" + (200/MaxLength).ToString("00Pixels")+ ")", "Dimensions [mm]"};
                        HTMLTitleRowWithTable("Slab Bar Bending Schedule (BBS)", CellData);
                        break;
                    case FCBSType.StairCase:
                        // Same largest-length scan as for beams, over the active StairCase lines.
                        maxLen2 = 0;
                        foreach (DataRow row  in ProESTMDI.ME.dsbuildingDBase.LINE.Select("Cat='StairCase' AND ACT=1")) {
                            doWhileStaircaseLine = ((BuildingDBase.LINERow)(row));
                            if ((maxLen2 < doWhileStaircaseLine.L)) {
                                maxLen2 = doWhileStaircaseLine.L;
                            }
                        }
                        maxLen2 = (Math.Ceiling((1.5 * maxLen2)));
                        // The last header cell also carries an inline SPAN naming the drawing
                        // view. It reaches the page as raw HTML because cell text is inserted
                        // without escaping.
                        CellData = new string[] {"Floor", "Member", "Bar Type", "Bar Mark", "# Bar Dia [mm]", "Nr of Bars", "Total Weight [Kg]", "BarShape @ Scale(1000mm=" + (200 / maxLen2).ToString("00Pixels") + ") ||  View :<SPAN style='font-weight:Italic; color: Cyan'; >Right </SPAN>", "Bar Dimensions [mm]"};
                        HTMLTitleRowWithTable("StairCase Bar Bending Schedule (BBS)", CellData);
                        break;
                }
            }
            catch
            {
                PEWizard.wMsgBox("Error On HTMLFileOpenToWrite");
            }
        }
        /// <summary>
        /// Schedule opener that finds the scale length itself from the building tables on
        /// ProESTMDI.ME instead of taking it from the caller. Beams are limited to the current
        /// floor, columns and footings read PLINE rows, and staircases read LINE rows; only the
        /// branch that matches type scans. Unlike the other overload, lengths are not multiplied by
        /// 1.5 here.
        /// </summary>
        protected internal static void HTMLFileOpenToWrite(string FileName, FCBSType type)
        {
            try
            {
                HTMLFileCreate(FileName);
                string[] CellData = null;

                // The floor row is looked up for every type, but only the beam filter reads it. If
                // no FD row matches, FindByID returns null, the beam filter's CurrentFloorRow.ID
                // throws, and the catch turns that into the warning box.
                BuildingDBase.FDRow CurrentFloorRow = ProESTMDI.ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));

                swBBS = new StreamWriter(BBSFilesFolderPath + FileName + ".html", true);
                double MaxLength = 0;

                BuildingDBase.BEAMRow doWhileBeam;
                double doColMaxLength;
                BuildingDBase.PLINERow doWhilePline;
                double doStairCaseMaxLength;
                BuildingDBase.LINERow doWhileStaircaseLine;
                double dofootingMaxLength;
                BuildingDBase.PLINERow doWhileFPline;
                if ((type == FCBSType.Beams)) {
                    // The filter keeps BEAM rows whose Tbl is 'Line', that are active, and whose
                    // FID equals the current floor's ID, quoted as a string inside the select
                    // expression.
                    foreach (DataRow row  in ProESTMDI.ME.dsbuildingDBase.BEAM.Select(("Tbl=\'Line\' AND ACT=1 AND FID=\'"
                                    + (CurrentFloorRow.ID + "\'")))) {
                        doWhileBeam = ((BuildingDBase.BEAMRow)(row));
                        if ((MaxLength < doWhileBeam.L)) {
                            MaxLength = doWhileBeam.L;
                        }
                    }
                }
                doColMaxLength = 0;
                if ((type == FCBSType.Columns)) {
                    foreach (DataRow row  in ProESTMDI.ME.dsbuildingDBase.PLINE.Select("Cat='Column' AND ACT=1")) {
                        doWhilePline = ((BuildingDBase.PLINERow)(row));
                        if ((doColMaxLength < doWhilePline.L)) {
                            doColMaxLength = doWhilePline.L;
                        }
                    }
                }
                doStairCaseMaxLength = 0;
                if ((type == FCBSType.StairCase)) {
                    foreach (DataRow row  in ProESTMDI.ME.dsbuildingDBase.LINE.Select("Cat='StairCase' AND ACT=1")) {
                        doWhileStaircaseLine = ((BuildingDBase.LINERow)(row));
                        if ((doStairCaseMaxLength < doWhileStaircaseLine.L)) {
                            doStairCaseMaxLength = doWhileStaircaseLine.L;
                        }
                    }
                }
                // The footing length starts at 0.6 instead of 0, so the scale is at most 200/0.6 =
                // 333.3. With no active footing rows, the caption reads "333Pixels".
                dofootingMaxLength = 0.6;
                if ((type == FCBSType.Footings)) {
                    foreach (DataRow row  in ProESTMDI.ME.dsbuildingDBase.PLINE.Select("Cat='Footing' AND ACT=1")) {
                        doWhileFPline = ((BuildingDBase.PLINERow)(row));
                        if ((dofootingMaxLength < doWhileFPline.L)) {
                            dofootingMaxLength = doWhileFPline.L;
                        }
                    }
                }
                switch (type)
                {
                    case FCBSType.Footings:
                        CellData = new string[] {"Member", "Bar Type", "#Bar Dia [mm]", "Bar Mark", "Nr of Bars", "Total Weight [Kg]", "Bar Shape @ Scale(1000mm=" + (200 / dofootingMaxLength).ToString("00Pixels") + ")", "Bar Dimensions [mm]"};
                        HTMLTitleRowWithTable("Footing Bar Bending Schedule (BBS)", CellData);
                        break;
                    case FCBSType.Columns:
                        CellData = new string[]{"Floor", "Member", "Member ID", "Bar Type", "#Bar Dia [mm]", "Nr of Bars", "Total Weight [Kg]", "Bar Shape @ Scale(1000mm=" + (200 / doColMaxLength).ToString("00Pixels") + ")", "Member Dimensions [mm]", "Bar Dimensions [mm]"};
                        HTMLTitleRowWithTable("Column Bar Bending Schedule (BBS)", CellData);
                        break;
                    case FCBSType.Beams:
                        CellData = new string[]{"Floor", "Member", "Member ID", "Bar Type", "# Bar Dia [mm]", "Nr of Bars", "Total Weight [Kg]", "Bar Shape @ Scale(1000mm=" + (200 / MaxLength).ToString("00Pixels") + ")", "Member Dimensions [mm]", "Bar Dimensions [mm]"};
                        HTMLTitleRowWithTable("Beam Bar Bending Schedule (BBS)", CellData);
                        break;
                    case FCBSType.Slabs:
                        CellData = new string[]{"Slab", "Floor", "Member", "Bar Type", "Bar Dia [mm]", "Nr of Bars", "Total Weight [Kg]", "Bar Shape @ Scale(1000mm=" + (200 / MaxLength).ToString("00Pixels") + ")", "Dimensions [mm]"};
                        HTMLTitleRowWithTable("Slab Bar Bending Schedule (BBS)", CellData);
                        break;
                    case FCBSType.StairCase:
                        CellData = new string[]{"Floor", "Member", "Bar Type", "Bar Mark", "# Bar Dia [mm]", "Nr of Bars", "Total Weight [Kg]", "BarShape @ Scale(1000mm=" + (200 / doStairCaseMaxLength).ToString("00Pixels") + ") ||  View :<SPAN style='font-weight:Italic; color: Cyan'; >Right </SPAN>", "Bar Dimensions [mm]"};
                        HTMLTitleRowWithTable("StairCase Bar Bending Schedule (BBS)", CellData);
                        break;
                }
            }
            catch
            {
                PEWizard.wMsgBox("Error On HTMLFileOpenToWrite");
            }
        }
        /// <summary>
        /// Opener for design reports. It follows the same create-then-append sequence but writes
        /// only the page head, a title and an open TABLE, with no header row; the caller appends
        /// the calculation rows afterwards.
        /// </summary>
        protected internal static void HTMLFileOpenToWriteForDesigns(string FileName, FCBSType type)
        {
            try
            {
                HTMLFileCreate(FileName);
                swBBS = new StreamWriter(BBSFilesFolderPath + FileName + ".html", true);
                switch (type)
                {
                    case FCBSType.Footings:
                        HTMLTitleRowWithTable("Design of Isolated Footing");
                        break;
                    case FCBSType.Columns:
                        HTMLTitleRowWithTable("Design of Isolated Column");
                        break;
                    case FCBSType.Beams:
                        HTMLTitleRowWithTable("Design of Isolated Beam");
                        break;
                    case FCBSType.Slabs:
                        HTMLTitleRowWithTable("Design of Isolated Slab");
                        break;
                    case FCBSType.StairCase:
                        HTMLTitleRowWithTable("Design of Isolated StairCase");
                        break;
                    case FCBSType.WindLoad:
                        HTMLTitleRowWithTable("Wind Pressure Calculations");
                        break;
                }
            }
            catch
            {
                PEWizard.wMsgBox("Error On HTMLFileOpenToWrite");
            }
        }
        #endregion - HTML Shet File Open To Write -
        #region HTML File Operations Methods
        /// <summary>
        /// Creates the report file, or empties an existing one, leaves only the DOCTYPE line in it
        /// and closes it again. swBBS therefore holds a closed writer when this returns, and
        /// nothing can be written until an open method assigns a new one.
        /// </summary>
        protected internal static void HTMLFileCreate(string FileName)
        {
            try
            {
                // The output folder is the project save path up to and including its last
                // separator (a backslash, or the slash of a path the file dialogs give on this
                // system), with a "BBS Files" subfolder created on demand.
                ProESTMDI.ME.SaveFolderPath = ProESTMDI.ME.SavePath.Substring(0, ProESTMDI.ME.SavePath.LastIndexOfAny(new System.Char[] { '\\', '/' }) + 1);
                BBSFilesFolderPath= ProESTMDI.ME.SaveFolderPath + "BBS Files\\";
                System.IO.DirectoryInfo SubFolder = new System.IO.DirectoryInfo(BBSFilesFolderPath);
                // DirectoryInfo.Create does nothing for a folder that already exists, so this
                // check only skips a redundant call.
                if (!(SubFolder.Exists))
                {
                    SubFolder.Create();
                }
                // Opening with append set to false empties any earlier file of the same name, so
                // running a report again replaces it instead of adding to it.
                swBBS = new StreamWriter(BBSFilesFolderPath + FileName + ".html", false);
                swBBS.WriteLine("<!DOCTYPE html PUBLIC '-//W3C//DTD XHTML 1.0 Transitional//EN' 'http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd'>");
                swBBS.AutoFlush = true;
                swBBS.Close();
            }
            catch
            {
                swBBS.Close();
            }
        }
        /// <summary>
        /// Ends a report started by one of the open methods; Close flushes whatever is buffered.
        /// Every error is swallowed, including the case where no writer was ever opened.
        /// </summary>
        protected internal static void HTMLFileClose()
        {
            try
            {
                swBBS.AutoFlush = true;
                swBBS.Close();
            }
            catch { }
        }
        /// <summary>
        /// The single write path for all the helpers below. Exceptions are swallowed, so a line
        /// written while swBBS is null or already closed is dropped without notice and the report
        /// simply lacks it.
        /// </summary>
        protected internal static void HTMLWriteLine(string Str)
        {
            try
            {
                swBBS.WriteLine(Str);
            }
            catch { }
        }
        /// <summary>
        /// Closes the TABLE, BODY and HTML elements opened by HTMLTitleRowWithTable(Title, ...) or
        /// its one-argument form. Call it once, just before HTMLFileClose.
        /// </summary>
        protected internal static void HTMLEndTitleWithTableAndBody()
        {
            try
            {
                HTMLWriteLine("</TABLE>");
                HTMLWriteLine("</BODY>");
                HTMLWriteLine("</HTML>");
            }
            catch { }
        }
        /// <summary>
        /// Writes a four-cell row: the caption in blue in the first cell and three empty cells
        /// after it, matching a four-column table.
        /// </summary>
        protected internal static void HTMLHeader1Row(string Caption)
        {
            try
            {
                HTMLWriteLine("<TR><TD><b><SPAN style='font-weight:normal; color: blue;'>" + Caption + "</SPAN></b></TD><TD></TD><TD></TD><TD></TD></TR>");
            }
            catch { }
        }
        /// <summary>
        /// Builds one row from the array in order and accepts an array of any length. Cells at
        /// indexes 2, 4, 5 and 6 are right aligned; in the column schedule's order those are Member
        /// ID, bar diameter, number of bars and total weight. Cell text is inserted as raw HTML.
        /// </summary>
        protected internal static void HTMLRow(string[] CellData)
        {
            try
            {
                string TR = "<TR>";
                for (int arrCount = 0; (arrCount < CellData.Length); arrCount++)
                {
                    switch (arrCount)
                    {
                        case 2:
                        case 4:
                        case 5:
                        case 6:
                            TR += "<TD style='text-align:right;'>" + CellData[arrCount] + "</TD>";
                            break;
                        default:
                            TR += "<TD>" + CellData[arrCount] + "</TD>";
                            break;
                    }
                }
                TR += "</TR>";
                HTMLWriteLine(TR);
            }
            catch { }
        }
        /// <summary>
        /// Builds rows the same way as HTMLRow, but makes every cell bold blue and right-aligns
        /// indexes 3, 4 and 5 instead.
        /// </summary>
        protected internal static void HTMLRowFormatted(string[] CellData)
        {
            try
            {
                string TR = "<TR>";
                for (int arrCount = 0; (arrCount < CellData.Length); arrCount++)
                {
                    switch (arrCount)
                    {
                        case 3:
                        case 4:
                        case 5:
                            TR += "<TD style='text-align:right; font-weight:normal; color: blue;'> <b>" + CellData[arrCount] + "</b> </TD>";
                            break;
                        default:
                            TR += "<TD style='font-weight:normal; color: blue;'> <b>" + CellData[arrCount] + "</b> </TD>";
                            break;
                    }
                }
                TR += "</TR>";
                HTMLWriteLine(TR);
            }
            catch { }
        }
        /// <summary>
        /// Header-row variant with bold near-black text; indexes 3 to 5 are right aligned. The open
        /// methods use it for the schedule headers.
        /// </summary>
        protected internal static void HTMLRowHeaderFormatted(string[] CellData)
        {
            try
            {
                string TR = "<TR>";
                for (int arrCount = 0; (arrCount < CellData.Length); arrCount++)
                {
                    switch (arrCount)
                    {
                        case 3:
                        case 4:
                        case 5:
                            TR += "<TD style='text-align:right; font-weight:bold; color: #111111;'> <b>" + CellData[arrCount] + "</b> </TD>";
                            break;
                        default:
                            TR += "<TD style='font-weight:bold; color: #111111;'> <b>" + CellData[arrCount] + "</b> </TD>";
                            break;
                    }
                }
                TR += "</TR>";
                HTMLWriteLine(TR);
            }
            catch { }
        }
        /// <summary>
        /// Starts the page: a head with the shared body and cell styles, the opening BODY, a bold
        /// blue title, an open bordered TABLE and the header row. HTMLEndTitleWithTableAndBody
        /// closes everything this opens.
        /// </summary>
        protected internal static void HTMLTitleRowWithTable(string Title, string[] CellData)
        {

            try
            {
                HTMLWriteLine("<HTML>");
                HTMLWriteLine("<HEAD>");
                HTMLWriteLine("<style type=\"text/css\">");
                HTMLWriteLine("body {border: 0px; border-top: 0px; font-family: Verdana; font-size: 8pt; color: Black; text-align: justify; }");
                HTMLWriteLine("td {border-color:#eeeeee; border-width:1px; border-style:solid; padding: 3px 3px 3px 3px; }");
                HTMLWriteLine("</style>");
                HTMLWriteLine("</HEAD>");
                HTMLWriteLine("<BODY>");
                // Title is inserted as raw HTML, so markup inside it is rendered rather than shown
                // as text.
                HTMLWriteLine("<SPAN style='font-weight:bold; color: blue;'>" + Title + "</SPAN>");
                HTMLWriteLine("<TABLE border='1' cellpadding='0' cellspacing='0' >");
                HTMLRowHeaderFormatted(CellData);
            }
            catch { }
        }
        /// <summary>
        /// Opens a nested 950 px table and writes a formatted first row. Unlike the other overloads
        /// it writes no page head and has no try block, although HTMLWriteLine still swallows write
        /// errors. HTMLEndTitleWithTable closes it.
        /// </summary>
        protected internal static void HTMLTitleRowWithTable(string[] CellData)
        {
            HTMLWriteLine("<table cellspacing='0' cellpadding='0' width='950px' border='1'>");
            HTMLRowFormatted(CellData);
        }
        /// <summary>
        /// Same page start as the two-argument overload but without a header row; the design opener
        /// uses it and then lets rows follow their own layout.
        /// </summary>
        protected internal static void HTMLTitleRowWithTable(string Title)
        {
            try
            {
                HTMLWriteLine("<HTML>");
                HTMLWriteLine("<HEAD>");
                HTMLWriteLine("<style type=\"text/css\">");
                HTMLWriteLine("body {border: 0px; border-top: 0px; font-family: Verdana; font-size: 8pt; color: Black; text-align: justify; }");
                HTMLWriteLine("td {border-color:#eeeeee; border-width:1px; border-style:solid; padding: 3px 3px 3px 3px; }");
                HTMLWriteLine("</style>");
                HTMLWriteLine("</HEAD>");
                HTMLWriteLine("<BODY>");
                HTMLWriteLine("<SPAN style='font-weight:bold; color: blue;'>" + Title + "</SPAN>");
                HTMLWriteLine("<TABLE border='1' cellpadding='0' cellspacing='0' >");
            }
            catch { }
        }
        /// <summary>
        /// Builds a triangle with its tip at the origin and its base SizePx below it, half-width
        /// SizePx/2. It rotates each vertex with Transform, shifts the result to Position and draws
        /// it filled yellow. For example, SizePx 10 gives (0,0), (5,10) and (-5,10); at Rotation
        /// pi/2 the vertex (5,10) becomes (5*0 - 10*1, 5*1 + 10*0) = (-10, 5).
        /// </summary>
        protected internal static void HTMLArrow(string CN, double SizePx, double[] Position, double Rotation)
        {
            double[] ArrowCoords = new double[6];
            double[] P = new double[2];
            int i = 0;
            bool clk = false;
            double[] PTran = null;
            ArrowCoords[0] = 0;
            ArrowCoords[1] = 0;
            ArrowCoords[2] = ArrowCoords[0] + SizePx / 2;
            ArrowCoords[3] = ArrowCoords[1] + SizePx;
            ArrowCoords[4] = ArrowCoords[0] - SizePx / 2;
            ArrowCoords[5] = ArrowCoords[1] + SizePx;
            // Steps by two over the three x,y pairs, so each vertex is rotated as a whole point.
            for (i = 0; i <= 5; i += 2)
            {
                P[0] = ArrowCoords[i];
                P[1] = ArrowCoords[i + 1];
                PTran = Transform(P, Rotation, clk);
                ArrowCoords[i] = PTran[0];
                ArrowCoords[i + 1] = PTran[1];
            }
            // Rotation comes before the move, so the triangle turns about its own tip; in the
            // other order it would swing about the canvas origin.
            Move(ArrowCoords, Position);
            HTMLPolyline2D(CN, ArrowCoords, true, 1, true, "yellow");
        }
        /// <summary>
        /// Closes a table opened by HTMLTitleRowWithTable(string[]), WriteHTMLTitleRow or
        /// WriteHtmlTitleRowForBeamAnalysis, leaving BODY and HTML open.
        /// </summary>
        protected internal static void HTMLEndTitleWithTable()
        {
            HTMLWriteLine("</table>");
        }
        /// <summary>
        /// Four-cell row with the caption in white in the first cell and three empty cells after
        /// it.
        /// </summary>
        protected internal static void HTMLHeaderRow(string Caption)
        {
            HTMLWriteLine("<tr><td style='vertical-align: top;'><b><span style='font-weight:normal; color: white;'>" + Caption + "</span></b></td><td></td><td></td><td></td></tr>");
        }
        /// <summary>
        /// Eleven-column row: the caption spans five columns and is followed by six empty cells.
        /// </summary>
        protected internal static void WriteHTMLHeaderRow(string Caption)
        {
            HTMLWriteLine("<tr class='Designviewtd'><td style='vertical-align: top;' colspan='5'><b><span style='font-weight:normal; color: white;'>" + Caption + "</span></b></td><td></td><td></td><td></td><td></td><td></td><td></td></tr>");
        }
        /// <summary>
        /// Caption row spanning all nine columns of the design table, in the CSS colour passed in;
        /// for example, FootingPunchingShearChecks passes "red" when the section fails.
        /// </summary>
        protected internal static void WriteHTMLHeaderRow(string Caption, string color)
        {
            HTMLWriteLine("<tr class='Designviewtd'><td style='vertical-align: top;' colspan='9'><b><span style='font-weight:normal; color:" + color + ";'>" + Caption + "</span></b></td></tr>");
        }
        /// <summary>
        /// Bold form of the nine-column caption row; DesignParameters uses it for its section
        /// heading.
        /// </summary>
        protected internal static void WriteHTMLHeaderBoldRow(string Caption, string color)
        {
            HTMLWriteLine("<tr class='Designviewtd1'><td style='vertical-align: top;' colspan='9'><b><span style='font-weight:bold; color:" + color + ";'>" + Caption + "</span></b></td></tr>");
        }
        /// <summary>
        /// Starts a design-calculation page: head and styles, a red title, a borderless 1200 px
        /// table and its heading row (Caption, Calculation, Symbol, =, Value, Unit, Reference).
        /// Rows then come from WriteHTMLRow and the header-row methods. Exceptions here are
        /// rethrown rather than swallowed.
        /// </summary>
        protected internal static void WriteHTMLTitleRow(string Title)
        {
            try
            {
                HTMLWriteLine("<HTML>");
                HTMLWriteLine("<HEAD>");
                HTMLWriteLine("<style type=\"text/css\">");
                HTMLWriteLine("body {border: 0px; border-top: 0px; font-family: Verdana; font-size: 8pt; color: Black; text-align: justify; }");
                HTMLWriteLine("td {border-color:#eeeeee; border-width:1px; border-style:solid; padding: 3px 3px 3px 3px; }");
                HTMLWriteLine("</style>");
                HTMLWriteLine("</HEAD>");
                HTMLWriteLine("<BODY>");
                HTMLWriteLine("<SPAN style='font-weight:bold; color: red;'>" + Title + "</SPAN>");
                HTMLWriteLine("<table cellpadding='0' cellspacing='0' border='0' width='1200px'>");
                HTMLWriteLine("<tr class='DesignviewTR'><td style='text-align:left; font-weight:bold; color: #111111;'> <b>Caption</b> </TD><td style='text-align:left; font-weight:bold; color: #111111;'> <b>Calculation</b> </TD><td style='text-align:left; font-weight:bold; color: #111111;'> <b>Symbol</b> </TD><td style='text-align:right;font-weight:bold; color: #111111;'colspan='1'> <b>=</b> </TD><td style='text-align:right;font-weight:bold; color: #111111;'colspan='2' > <b>Value</b> </TD><td style='text-align:left; font-weight:bold; color: #111111;'> <b>Unit</b> </TD><td style='text-align:left; font-weight:bold; color: #111111;'> <b>Reference OR Explanation</b> </TD></tr>");
            }
            catch(Exception exe) {
                throw exe;
            }
        }
        /// <summary>
        /// One calculation row across nine columns: Caption, Calculation, Symbol, an '=' cell
        /// spanning two, Value, Unit and a Reference spanning two (1+1+1+2+1+1+2 = 9). Every
        /// argument is inserted as raw HTML, which is why callers pass entities such as &amp;sup2;
        /// and inline spans.
        /// </summary>
        protected internal static void WriteHTMLRow(string Caption, string Calculation, string Symbol, string Value, string Unit, string Reference)
        {
            HTMLWriteLine("<tr><td style='vertical-align: top;'>" + Caption + "</td><td style='vertical-align: top;'>" + Calculation + "</td><td style='vertical-align: top;'>" + Symbol + "</td><td colspan='2' style='vertical-align: top;'>=</td><td style='vertical-align: top;'>" + Value + "</td><td style='vertical-align: top;'>" + Unit + "</td><td style='vertical-align: top;' colspan='2'>" + Reference + "</td></tr> ");
        }
        /// <summary>
        /// Same nine columns, but the '=' and Reference cells span one column each and ExtraContent
        /// fills the last two. HTMLConvas uses it to put a canvas in the Calculation cell and extra
        /// text at the end.
        /// </summary>
        protected internal static void WriteHTMLRow(string Caption, string Calculation, string Symbol, string Value, string Unit, string Reference, string ExtraContent)
        {
            HTMLWriteLine("<tr><td style='vertical-align: top;' colspan='1'>" + Caption + "</td><td style='vertical-align: top;'>" + Calculation + "</td><td style='vertical-align: top;'>" + Symbol + "</td><td style='vertical-align: top;' colspan='1'>=</td><td style='vertical-align: top;'>" + Value + "</td><td>" + Unit + "</td><td style='vertical-align: top;' colspan='1'>" + Reference + "</td><td style='vertical-align: top;' colspan='2'>" + ExtraContent + "</td></tr>");
        }
        /// <summary>
        /// Title and table for a section inside a page that is already open. No head or BODY is
        /// written, so one of the page-starting methods must have run first.
        /// </summary>
        protected internal static void WriteHtmlTitleRowForBeamAnalysis(string Title)
        {
            try
            {
                HTMLWriteLine("<span style='font-weight:bold; color: red;'>" + Title + "</span>");
                HTMLWriteLine("<table cellpadding='0' cellspacing='0' border='0' width='950px'>");
            }
            catch(Exception exe)
            {
                throw exe;
            }
        }
        /// <summary>
        /// Bold caption row spanning four columns, for the four-column tables used in beam
        /// analysis.
        /// </summary>
        protected internal static void WriteHtmlHeader1RowBeamAnalysis(string Caption, string color)
        {
            try
            {
                HTMLWriteLine("<TR><TD colspan='4'><b><SPAN style='font-weight:bold; color: " + color + ";'>" + Caption + "</SPAN></b></TD></TR>");
            }
            catch(Exception exe) {
                throw exe;
            }
        }
        /// <summary>
        /// Same nine-column layout as WriteHTMLRow, but the two-column cell is left empty instead
        /// of showing '='.
        /// </summary>
        protected internal static void WriteHtmlEmptyRow(string Caption, string Calculation, string Symbol, string Value, string Unit, string Reference)
        {
            try
            {
                string row = "";
                row += "<tr><td style='vertical-align: top;'>" + Caption + "</td><td style='vertical-align: top;'>" + Calculation + "</td><td style='vertical-align: top;'>" + Symbol + "</td><td colspan='2' style='vertical-align: top;'></td><td style='vertical-align: top;'>" + Value + "</td><td style='vertical-align: top;'>" + Unit + "</td><td style='vertical-align: top;' colspan='2'>" + Reference + "</td></tr> ";
                HTMLWriteLine(row);
            }
            catch(Exception exe) {
                throw exe;
            }
        }
        #endregion
        #region - Transform -
        /// <summary>
        /// Rotates P about the origin by the angle a, in radians, and returns a new two-element
        /// array without changing P. With CCW false it applies (x cos a - y sin a, x sin a + y cos
        /// a); with CCW true it applies the transpose, which is the rotation by -a. For example, P
        /// = (0, 20) with a = pi/2 gives (-20, 0) for false and (20, 0) for true. Because the
        /// canvas y axis points down, the false case turns points clockwise on screen.
        /// </summary>
        protected internal static double[] Transform(double[] P, double a, bool CCW)
        {
            double[] Tran = null;
            double[] TranN = new double[2];
            if (CCW)
            {
                TranN[0] = P[0] * Math.Cos(a) + P[1] * Math.Sin(a);
                TranN[1] = -P[0] * Math.Sin(a) + P[1] * Math.Cos(a);
                Tran = TranN;
            }
            else
            {
                TranN[0] = P[0] * Math.Cos(a) - P[1] * Math.Sin(a);
                TranN[1] = P[0] * Math.Sin(a) + P[1] * Math.Cos(a);
                Tran = TranN;
            }
            return Tran;
        }
        #endregion
        #region Polyline Methods
        /// <summary>
        /// Shifts a flat x,y coordinate array in place by Position, and callers rely on their own
        /// array being changed; a two-element array is one point. With an odd length, the last pair
        /// reads past the end, and that exception is swallowed after the earlier points have
        /// already moved.
        /// </summary>
        protected internal static void Move(double[] ArrowCoords, double[] Position)
        {
            try
            {
                for (int point = 0; point <= ArrowCoords.GetUpperBound(0); point += 2)
                {
                    ArrowCoords[point] = ArrowCoords[point] + Position[0];
                    ArrowCoords[point + 1] = ArrowCoords[point + 1] + Position[1];
                }
            }
            catch { }
        }

        #endregion
        #region - BBS HTML Drawing -
        /// <summary>
        /// Emits a canvas inside a WriteHTMLRow row, with an id equal to CanvasName with spaces
        /// replaced by underscores; every drawing helper applies the same replacement before
        /// calling getElementById. Inline scripts run as the browser parses the page, so the canvas
        /// row has to be written before any script that draws on it. For example, "Punching Shear:
        /// 1" gets the id "Punching_Shear:_1".
        /// </summary>
        protected internal static void HTMLConvas(string CanvasName, double CanvasW, double CanvasH, string Value, string Units, string Ref)
        {
            WriteHTMLRow(CanvasName, "<canvas id='" + CanvasName.Replace(' ', '_') + "' width='" + CanvasW + "' height='" + CanvasH + "'></canvas>", "", Value, Units, Ref);
        }
        /// <summary>
        /// Same canvas row written through the seven-argument WriteHTMLRow, with AditionalParameter
        /// in the final two-column cell.
        /// </summary>
        protected internal static void HTMLConvas(string CanvasName, double CanvasW, double CanvasH, string Value, string Units, string Ref, string AditionalParameter)
        {
            WriteHTMLRow(CanvasName, "<canvas id='" + CanvasName.Replace(' ', '_') + "' width='" + CanvasW + "' height='" + CanvasH + "'></canvas>", "", Value, Units, Ref, AditionalParameter);
        }
        protected internal static void HTMLLine(string CanvasName, double[] StartPt, double[] EndPt)
        {
            try
            {
                string script = "";
                script += "<script language='javascript' type='text/javascript'> ";
                script += "var canvas = document.getElementById('" + CanvasName.Replace(' ', '_') + "'); ";
                script += "var context = canvas.getContext('2d'); ";
                script += "context.beginPath(); ";
                script += "context.moveTo(" + StartPt[0] + "," + StartPt[1] + "); ";
                script += "context.lineTo(" + EndPt[0] + "," + EndPt[1] + "); ";
                // A single dash value of 5 draws 5 px and then leaves a 5 px gap.
                script += "context.setLineDash([5]); ";
                script += "context.fillStyle = 'white'; ";
                script += "context.fill(); ";
                script += "context.lineWidth = 2; ";
                script += "context.strokeStyle = 'blue'; ";
                script += "context.stroke(); ";
                script += "</script>";
                HTMLWriteLine(script);
            }
            catch(Exception exe) {
                throw exe;
            }
        }
        /// <summary>
        /// CanW and CanH are passed to rect as the rectangle's top-left x and y, and RectW and
        /// RectH as its width and height; the rectangle is filled white and outlined in blue.
        /// </summary>
        protected internal static void HTMLRectangle(string CanvasName, double CanW, double CanH, double RectW, double RectH)
        {
            try
            {
                string script = "";
                script += "<script language='javascript' type='text/javascript'> ";
                script += "var canvas = document.getElementById('" + CanvasName.Replace(' ', '_') + "'); ";
                script += "var context = canvas.getContext('2d'); ";
                script += "context.beginPath(); ";
                script += "context.rect(" + CanW + " , " + CanH + "," + RectW + "," + RectH + "); ";
                script += "context.fillStyle = 'white'; ";
                script += "context.fill(); ";
                script += "context.lineWidth = 2; ";
                script += "context.strokeStyle = 'blue'; ";
                script += "context.stroke(); ";
                script += "</script>";
                HTMLWriteLine(script);
            }
            catch(Exception exe) {
                throw exe;
            }
        }
        /// <summary>
        /// Line between (x1, y1) and (x2, y2) in the colour ColorS, with the dash pattern
        /// [5,2,2,2]: 5 px drawn, 2 px gap, 2 px drawn, 2 px gap.
        /// </summary>
        protected internal static void HTMLLineOrds(string CanvasName, double x1, double y1, double x2, double y2, double Transparency, string ColorS)
        {
            try
            {
                string script = "";
                script += "<script language='javascript' type='text/javascript'> ";

                script += "var canvas = document.getElementById('" + CanvasName.Replace(' ', '_') + "'); ";
                script += "context.globalAlpha =" + Transparency + "; ";
                script += "var context = canvas.getContext('2d'); ";
                script += "context.beginPath(); ";
                script += "context.moveTo(" + x1 + "," + y1 + "); ";
                script += "context.lineTo(" + x2 + "," + y2 + "); ";
                script += "context.setLineDash([5,2,2,2]); ";
                script += "context.lineWidth = 2; ";
                script += "context.strokeStyle = '" + ColorS + "'; ";
                script += "context.stroke(); ";
                script += "</script>";
                HTMLWriteLine(script);
            }
            catch(Exception exe) {
                throw exe;
            }
        }
        /// <summary>
        /// Line with a width and colour chosen by the caller. AddArrow uses it for dimension
        /// leaders, and FootingFinalDrawing passes DSF * X_bar so the line is as thick as the
        /// scaled bar diameter.
        /// </summary>
        protected internal static void HTMLLineOrds(string CanvasName, double x1, double y1, double x2, double y2, double Transparency, string ColorS, double lineWidth, string LineType)
        {
            try
            {
                string script = "";
                script += "<script language='javascript' type='text/javascript'> ";
                script += "var canvas = document.getElementById('" + CanvasName.Replace(' ', '_') + "'); ";
                script += "context.globalAlpha =" + Transparency + ";";
                script += "var context = canvas.getContext('2d'); ";
                script += "context.beginPath(); ";
                script += "context.moveTo(" + x1 + "," + y1 + ");";
                script += "context.lineTo(" + x2 + "," + y2 + ");";
                script += "context.lineWidth = " + lineWidth + ";";
                script += "context.strokeStyle = '" + ColorS + " ';";
                script += "context.stroke(); ";
                script += "</script>";
                HTMLWriteLine(script);
            }
            catch(Exception exe) {
                throw exe;
            }
        }
        /// <summary>
        /// Arc stroked 5 px wide in blue. Convert.ToString of a bool gives "True" or "False", so it
        /// is lowercased to the JavaScript literals. Angles are radians from the positive x axis,
        /// and 0 to 2 pi draws a full circle.
        /// </summary>
        protected internal static void HTMLArc(string CanvasName, double[] Centre, double Radius, double StartAngle, double EndAngle, bool CCW, double Transparency, string Color)
        {
            try
            {
                string script = "";
                script += "<script language='javascript' type='text/javascript'>";
                script += "var canvas = document.getElementById('" + CanvasName.Replace(' ', '_') + "'); ";
                script += "var context = canvas.getContext('2d'); ";
                script += "context.globalAlpha =" + Transparency + "; ";
                script += "context.beginPath(); ";
                script += "context.arc(" + Centre[0] + "," + Centre[1] + "," + Radius + "," + StartAngle + "," + EndAngle + "," + Convert.ToString(CCW).ToLower() + "); ";
                script += "context.lineWidth = 5; ";
                script += "context.strokeStyle = 'blue'; ";
                script += "context.stroke(); ";
                script += "</script>";
                HTMLWriteLine(script);

            }
            catch(Exception exe) {
                throw exe;
            }
        }
        /// <summary>
        /// Arc optionally filled with color before the blue 2 px outline. The support and footing
        /// helpers pass 0 to 8*atan(1), that is 0 to 2 pi, to draw filled circles for hinges,
        /// rollers and bar sections.
        /// </summary>
        protected internal static void HTMLArc(string CanvasName, double[] Centre, double radius, double StartAngle, double EndAngle, bool CCW, double Transparency, bool Fill, string color)
        {
            string script = "";
            script += "<script language='javascript' type='text/javascript'>";
            script += "var canvas = document.getElementById('" + CanvasName.Replace(' ', '_') + "');";
            script += "var context = canvas.getContext('2d');";
            script += "context.globalAlpha =" + Transparency + ";";
            script += "context.beginPath();";
            script += "context.arc(" + Centre[0] + "," + Centre[1] + "," + radius + "," + StartAngle + "," + EndAngle + "," + Convert.ToString(CCW).ToLower() + ");";
            if (Fill)
            {
                script += "context.fillStyle = '" + color + "';";
                script += "context.fill();";
            }
            script += "context.lineWidth = 2;";
            script += "context.strokeStyle = 'blue';";
            script += "context.stroke();";
            script += "</script>";
            HTMLWriteLine(script);
        }
        /// <summary>
        /// Draws Text with fillText at (x, Y) in 10 px Verdana; by canvas default, Y is the text
        /// baseline. Text is placed inside a single-quoted JavaScript string, so it must not
        /// contain a quote or a backslash.
        /// </summary>
        protected internal static void HTMLText(string CanvasName, double x, double Y, string Text, string fillStyle, string lineStyle)
        {
            try
            {
                string script = "";
                script += "<script language='javascript' type='text/javascript'> ";
                script += "var canvas = document.getElementById('" + CanvasName.Replace(' ', '_') + "'); ";
                script += "var context = canvas.getContext('2d'); ";
                script += "context.lineWidth= 1; ";
                script += "context.fillStyle='" + fillStyle + "'; ";
                script += "context.lineStyle='" + lineStyle + "'; ";
                script += "context.font='10px verdana'; ";
                script += "context.fillText('" + Text + "'," + x + "," + Y + ") ";
                script += "</script>";
                HTMLWriteLine(script);
            }
            catch(Exception exe) {
                throw exe;
            }
        }
        /// <summary>
        /// Path through the x,y pairs in Coords: moveTo for the first pair and lineTo for the rest.
        /// Closed adds a final lineTo back to the first point, Fill fills with Color, and the
        /// outline is always blue and 2 px wide. Coords needs an even length: with an odd one the
        /// last lineTo reads past the end and throws, since this overload has no try block.
        /// </summary>
        protected internal static void HTMLPolyline2D(string CanvasName, double[] Coords, bool Closed, double Transparency, bool Fill, string Color)
        {
            string script = "";
            script += "<script language='javascript' type='text/javascript'> ";
            script += "var canvas = document.getElementById('" + CanvasName.Replace(' ', '_') + "'); ";
            script += "var context = canvas.getContext('2d'); ";
            int i;
            script += "context.globalAlpha =" + Transparency + "; ";
            script += "context.beginPath(); ";
            for (i = 0; i < Coords.Length; i += 2)
            {
                if (i == 0)
                {
                    script += "context.moveTo(" + Coords[0] + "," + Coords[1] + "); ";
                }
                else
                {
                    script += "context.lineTo(" + Coords[i] + "," + Coords[i + 1] + "); ";
                }
            }
            if (Closed)
            {
                script += "context.lineTo(" + Coords[0] + "," + Coords[1] + "); ";
            }
            if (Fill)
            {
                script += "context.fillStyle = '" + Color + "'; ";
                script += "context.fill(); ";
            }
            script += "context.lineWidth = 2; ";
            script += "context.strokeStyle = 'blue'; ";
            script += "context.stroke(); ";
            script += "</script>";
            HTMLWriteLine(script);
        }
        /// <summary>
        /// The path starts at O, runs through p1, p2, p3 and p4, returns to p1, and is then filled
        /// white and stroked blue.
        /// </summary>
        protected internal static void HTMLTrapezium(string CanvasName, double[] O, double[] p1,
                                    double[] p2, double[] p3, double[] p4)
        {
            try
            {
                string script = "";
                script += "<script language='javascript' type='text/javascript'>";
                script += "var canvas = document.getElementById('" + CanvasName.Replace(' ', '_') + "'); ";
                script += "var context = canvas.getContext('2d'); ";
                script += "context.beginPath(); ";
                script += "context.moveTo(" + O[0] + "," + O[1] + "); ";
                script += "context.lineTo(" + p1[0] + "," + p1[1] + "); ";
                script += "context.lineTo(" + p2[0] + "," + p2[1] + "); ";
                script += "context.lineTo(" + p3[0] + "," + p3[1] + "); ";
                script += "context.lineTo(" + p4[0] + "," + p4[1] + "); ";
                script += "context.lineTo(" + p1[0] + "," + p1[1] + "); ";
                script += "context.fillStyle = 'white'; ";
                script += "context.fill(); ";
                script += "context.lineWidth = 2; ";
                script += "context.strokeStyle = 'blue'; ";
                script += "context.stroke(); ";
                script += "</script>";

                HTMLWriteLine(script);
            }
            catch(Exception exe) {
                throw exe;
            }
        }
        /// <summary>
        /// Bar outline: moveTo the first pair, then lineTo through the remaining pairs in order,
        /// stroked blue and 2 px wide.
        /// </summary>
        protected internal static void HTMLBarShape(string CanvasName, double[] Coords)
        {
            try
            {
                string script = "";
                script += "<script language='javascript' type='text/javascript'> ";
                script += "var canvas = document.getElementById('" + CanvasName.Replace(' ', '_') + "'); ";
                script += "var context = canvas.getContext('2d'); ";
                script += "context.fillStyle = 'white'; ";
                script += "context.fill(); ";
                script += "context.lineWidth = 2; ";
                script += "context.strokeStyle = 'blue'; ";
                script += "context.linejoin= 'round'; ";
                int i;
                script += "context.moveTo(" + Coords[0] + "," + Coords[1] + "); ";
                for (i = 2; i < Coords.Length; i += 2)
                {
                    script += "context.lineTo(" + Coords[i] + "," + Coords[i + 1] + "); ";
                }
                script += "context.stroke(); ";
                script += "</script>";
                HTMLWriteLine(script);
            }
            catch(Exception exe) {
                throw exe;
            }
        }
        /// <summary>
        /// Bar outline in Color, 1 px wide; Closed returns to the first point and Fill uses the
        /// same Color. Errors while the script string is being built are swallowed before anything
        /// is written, so an odd-length Coords writes nothing.
        /// </summary>
        protected internal static void HTMLBarShape(string CanvasName, double[] Coords, bool Closed, double Transparency, bool Fill, string Color)
        {
            try
            {
                string script = "";
                script += "<script language='javascript' type='text/javascript'> ";
                script += "var canvas = document.getElementById('" + CanvasName.Replace(' ', '_') + "'); ";
                script += "var context = canvas.getContext('2d'); ";
                script += "context.lineWidth = 1; ";
                script += "context.strokeStyle = '" + Color + "'; ";
                script += "context.linejoin= 'round'; ";
                int i;
                script += "context.moveTo(" + Coords[0] + "," + Coords[1] + "); ";
                for (i = 2; i < Coords.Length; i += 2)
                {
                    script += "context.lineTo(" + Coords[i] + "," + Coords[i + 1] + "); ";
                }
                if (Closed)
                {
                    script += "context.lineTo(" + Coords[0] + "," + Coords[1] + "); ";
                }
                if (Fill)
                {
                    script += "context.fillStyle = '" + Color + "'; ";
                    script += "context.fill(); ";
                }
                script += "context.stroke(); ";
                script += "</script>";
                HTMLWriteLine(script);
            }
            catch  {
            }
        }
        /// <summary>
        /// Draws a dimension: an arrow with a leader at each end of LeaderLength, and a label. With
        /// IsXOrd the arrows sit at Pos and at Pos plus LeaderLength in x, rotated -pi/2 and pi/2
        /// (2*atan(1) is pi/2); otherwise they are vertical, rotated 0 and pi. Pos is the caller's
        /// array and is moved in place, while tPos keeps the starting point for placing the text.
        /// </summary>
        protected internal static void HTMLDimension(double[] Pos, string CN, double CNH, double sizePx, double LeaderLength, string text, textPosition textPos, bool IsXOrd, double rotAngle)
        {
            double[] ArrowCoords = new double[6];
            double[] tPos = new double[2];
            tPos[0] = Pos[0];
            tPos[1] = Pos[1];
            if (IsXOrd)
            {
                //pos in Canvas is always given with respect to top left
                AddArrow(Pos, CN, Direction.Left, ArrowCoords, LeaderLength / 2, -2 * Math.Atan(1), sizePx);
                // Moving Pos to the far end places the second arrow there; the caller's array
                // keeps this shifted value after the call returns.
                Pos[0] = Pos[0] + LeaderLength;
                AddArrow(Pos, CN, Direction.Right, ArrowCoords, LeaderLength / 2, 2 * Math.Atan(1), sizePx);
            }
            else
            {
                AddArrow(Pos, CN, Direction.Up, ArrowCoords, LeaderLength / 2, 0, sizePx);
                Pos[1] = Pos[1] + LeaderLength;
                AddArrow(Pos, CN, Direction.Down, ArrowCoords, LeaderLength / 2, 4 * Math.Atan(1), sizePx);
            }
            // posRight puts horizontal text at the far end at the starting height, and vertical
            // text 5 right of and 20 below the start. posCentre puts the label at mid-length, 5
            // above the current y of Pos, which for a vertical dimension is the far end. Any other
            // value uses the 5, 20 offset.
            if (textPos == textPosition.posRight)
            {
                if (IsXOrd)
                {
                    Pos[0] = tPos[0] + LeaderLength;
                    Pos[1] = tPos[1];
                }
                else
                {
                    Pos[0] = tPos[0] + 5;
                    Pos[1] = tPos[1] + 20;
                }

                HTMLTextRotated(CN, Pos[0], Pos[1], text, rotAngle, "blue", "blue");
            }
            else if (textPos == textPosition.posCentre)
            {
                Pos[0] = tPos[0] + LeaderLength / 2;
                Pos[1] = Pos[1] - 5;
                HTMLTextRotated(CN, Pos[0], Pos[1], text, rotAngle, "blue", "blue");
            }
            else
            {
                Pos[0] = tPos[0] + 5;
                Pos[1] = tPos[1] + 20;
                HTMLTextRotated(CN, Pos[0], Pos[1], text, rotAngle, "blue", "blue");
            }
        }
        /// <summary>
        /// Writes the label with each canvas statement on its own line, in 12 px Verdana. For a
        /// non-zero angle it translates to (X, Y), rotates and translates back, so the text turns
        /// about its own anchor point rather than the canvas origin. save and restore keep that
        /// transform from affecting later drawing on the same canvas; with rotAngle 0 only
        /// rotate(0) is emitted, which changes nothing.
        /// </summary>
        public static void HTMLTextRotated(string CanvasName, double X, double Y, string text, double rotAngle, string fillStyle, string lineStyle)
        {
            try
            {
                HTMLWriteLine("<script>");
                HTMLWriteLine("var canvas = document.getElementById('" + CanvasName.Replace(' ', '_') + "');");
                HTMLWriteLine("var context = canvas.getContext('2d');");
                HTMLWriteLine("context.lineWidth=1;");
                HTMLWriteLine("context.fillStyle='" + fillStyle + "';");
                HTMLWriteLine("context.lineStyle='" + lineStyle + "';");
                HTMLWriteLine("context.font='12px verdana';");
                HTMLWriteLine("context.save();");
                //text positioning helps in drawing the text from the set point
                if (rotAngle != 0)
                {
                    HTMLWriteLine("context.translate(" + X + "," + Y + ");");
                }
                HTMLWriteLine("context.rotate(" + rotAngle + ");");
                if (rotAngle != 0)
                {
                    HTMLWriteLine("context.translate(" + (-X) + "," + (-Y) + ");");
                }
                HTMLWriteLine("context.fillText('" + text + " '," + X + "," + Y + ");");

                HTMLWriteLine("context.restore();");
                HTMLWriteLine("</script>");
            }
            catch
            {
            }
        }
        /// <summary>
        /// Same path as the six-argument overload, but written one statement per line, with
        /// separate fill and stroke colours and a 1 px outline. The loop runs to GetUpperBound, so
        /// an odd-length Coords also reads past the end on its last pair.
        /// </summary>
        public static void HTMLPolyline2D(string CanvasName, double[] Coords, bool Closed, double Transparency,
                                                                    bool Fill, string FillColor, string StrokeColor)
        {
            HTMLWriteLine("<script>");
            HTMLWriteLine("var canvas = document.getElementById('" + CanvasName.Replace(' ', '_') + "');");
            HTMLWriteLine("var context = canvas.getContext('2d');");
            HTMLWriteLine("context.globalAlpha =" + Transparency + ";");
            HTMLWriteLine("context.beginPath();");
            for (int c = 0; (c
                        <= Coords.GetUpperBound(0)); c = (c + 2)) {
                if (c == 0) {
                    HTMLWriteLine(("context.moveTo(" 
                                    + (Coords[0] + ("," 
                                    + (Coords[1] + ");")))));
                }
                else {
                    HTMLWriteLine(("context.lineTo(" 
                                    + (Coords[c] + ("," 
                                    + (Coords[(c + 1)] + ");")))));
                }

            }
            if (Closed)
            {
                HTMLWriteLine("context.lineTo(" + Coords[0] + "," + Coords[1] + ");");
            }
            if (Fill)
            {
                HTMLWriteLine("context.fillStyle = '" + FillColor + "';");
                HTMLWriteLine("context.fill();");
            }
            HTMLWriteLine("context.lineWidth = 1;");
            HTMLWriteLine("context.strokeStyle = '" + StrokeColor + "';");
            HTMLWriteLine("context.stroke();");
            HTMLWriteLine("</script>");
        }
        /// <summary>
        /// Draws a blue leader of length LeaderLength from Pos in the given direction, then the
        /// arrow head at Pos through HTMLArrow, then one more filled polyline from the Arrowcoords
        /// array the caller passed. Down runs the leader to y - LeaderLength and Up to y +
        /// LeaderLength; because canvas y grows downward, a Down leader extends up the screen from
        /// the tip.
        /// </summary>
        protected internal static void AddArrow(double[] Pos, string CN, Direction Direction, double[] Arrowcoords, double LeaderLength, double Rotation, double SizePx)
        {
            try
            {
                if (Direction == Direction.Down)
                {
                    HTMLLineOrds(CN, Pos[0], Pos[1], Pos[0], Pos[1] - LeaderLength, 1, "blue", 1, "5 1");
                }
                else if (Direction == Direction.Up)
                {
                    HTMLLineOrds(CN, Pos[0], Pos[1], Pos[0], Pos[1] + LeaderLength, 1, "blue", 1, "5 1");
                }
                else if (Direction == Direction.Left)
                {
                    HTMLLineOrds(CN, Pos[0] + LeaderLength, Pos[1], Pos[0], Pos[1], 1, "blue", 1, "5 1");
                }
                else if (Direction == Direction.Right)
                {
                    HTMLLineOrds(CN, Pos[0], Pos[1], Pos[0] - LeaderLength, Pos[1], 1, "blue", 1, "5 1");
                }
                // The head is drawn after the leader, so it paints over the leader's end.
                HTMLArrow(CN, SizePx, Pos, Rotation);
                HTMLPolyline2D(CN, Arrowcoords, true, 1, true, "#0000ff");
            }
            catch (Exception)
            {
                throw;
            }
        }
        /// <summary>
        /// MidPt is the control point of quadraticCurveTo. The curve starts at stPt, ends at endPt
        /// and bends toward MidPt without passing through it; at its half-way point it lies midway
        /// between the chord's midpoint and MidPt.
        /// </summary>
        protected internal static void HTMLQuadraticCurve(string CanvasName, double[] stPt, double[] MidPt, double[] endPt)
        {
            HTMLWriteLine("<script>");
            HTMLWriteLine("var canvas = document.getElementById('" + CanvasName.Replace(' ', '_') + "');");
            HTMLWriteLine("var context = canvas.getContext('2d');");
            HTMLWriteLine("context.beginPath();");
            HTMLWriteLine("context.moveTo(" + stPt[0] + "," + stPt[1] + ");");
            HTMLWriteLine("context.quadraticCurveTo(" + MidPt[0] + "," + MidPt[1] + "," + endPt[0] + "," + endPt[1] + ");");
            HTMLWriteLine("context.lineWidth = 1;");
            HTMLWriteLine("context.strokeStyle = 'blue';");
            HTMLWriteLine("context.stroke();");
            HTMLWriteLine("</script>");
        }
        #endregion - BBS HTML Drawing -
        #region - Steel Reinforcement and MuR(double) Method Calculation -
        #region - Mu and k -
        #region "Dynamic Factors"
        /// <summary>
        /// Moment of resistance of the concrete compression block, k1*fck*Xu*b*(d - k2*Xu), in N-mm
        /// when the inputs are in N/mm² and mm. The value shown in the row is formatted with
        /// thousands separators and no decimals. For example, k1 0.36, fck 20, Xu 215.6, b 230, d
        /// 450 and k2 0.416 give about 128,640,000 N-mm.
        /// </summary>
        public static double usEmmuConcreteWrite(double fck, double b, double d, double Xu, ref double k1, double k2, bool IsWrite)
        {
            double emmuConcrete = 0;
            emmuConcrete = k1 * fck * Xu * b * (d - k2 * Xu);
            string CalString = null;
            string SXU = null;
            SXU = Convert.ToString(Math.Round(Xu, 0));
            CalString = "=" + k1 + "*" + fck + "*" + SXU + "*" + b + "*(" + d + "-(" + k2 + "*" + SXU + "))/10^6";
            if (IsWrite)
            {
                WriteHTMLRow("MR of Concrete", CalString, "MRc", Microsoft.VisualBasic.Strings.Format(emmuConcrete, "##,##0"), "N-mm ", "k1 * fck * xu * B * (d - (k2 * xu))");
            }
            return emmuConcrete;
        }
        /// <summary>
        /// Gets k1, X and X1 through usKayOneWrite, then returns k2, the depth of the compression
        /// resultant as a fraction of X, rounded to 3 decimals. The bracketed term is the block's
        /// moment about the neutral axis: a rectangle at X/2, less the parabolic deficit (area X1/3
        /// times the stress) acting at X1/4, which gives the X1²/12 term. Dividing by the force
        /// gives the lever arm from the neutral axis, and subtracting that from X measures from the
        /// compression edge. With gc 1.5 the result is 0.416, whatever fck, b and d are.
        /// </summary>
        public static double usKayTwoWrite(double fy, double gs, double Es, double fck, double gc, double b, double d, ref double X, ref double X1, ref double k1, bool IsWrite)
        {
            double k2 = 0;
            k1 = usKayOneWrite(fy, gs, Es, fck, gc, b, d, ref X, out X1, IsWrite);
            k2 = Math.Round((X - ((2.0 / 3 / gc * fck * X * b * (X / 2) - 2.0 / 3 / gc * fck * b * Math.Pow(X1, 2) / 12) / (k1 * fck * X * b))) / X, 3);

            string CalString = null;
            string SXU = null;
            SXU = Convert.ToString(Math.Round(X, 0));
            CalString = "=" + "(" + SXU + " - (((" + 2 + "/" + 3 + "/" + gc + ") * " + fck + "*" + SXU + "*" + b + "*(" + SXU + "/" + 2 + ") - ((" + 2 + "/" + 3 + "/" + gc + ") *" + fck + "*" + b + "*" + X1 + "^ 2 /" + 12 + "))/(" + k1 + "*" + fck + "*" + SXU + "*" + b + "))) /" + SXU;
            if (IsWrite)
            {
                WriteHTMLRow("Stress CG Quotient from compr edge", CalString, "k2", Convert.ToString(k2), "Constant", "0.416 OR say 0.42 as per IS 456 clause 37.1c ((X - (((2 / 3 / gc) * fck * X * B * (X / 2) - ((2 / 3 / gc) * fck * B * X1 ^ 2 / 12)) / (k1 * fck * X * B))) / X)");
            }
            return k2;
        }
        /// <summary>
        /// Sets X to the limiting depth from usXuMaxWrite and X1 to 0.002/0.0035 = 0.571 of X,
        /// rounded to whole millimetres here (215.6 gives 123). Returns k1 = (2/3/gc)(1 - X1/(3X)),
        /// rounded to 2 decimals; with gc 1.5 that is 0.444 * 0.810 = 0.360. The results reach the
        /// caller through the ref and out parameters.
        /// </summary>
        public static double usKayOneWrite(double fy, double gs, double Es, double fck, double gc, double b, double d, ref double X, out double X1, bool IsWrite)
        {
            double k1 = 0;
            X = usXuMaxWrite(fy, gs, Es, d, IsWrite);
            X1 = Math.Round(0.002 * X / 0.0035, 0);
            k1 = Math.Round(0.6666666666666666 / gc * fck * X * b - 0.6666666666666666 / gc * fck * X1 / 3 * b, 4);
            k1 = Math.Round(k1 / fck / X / b, 2);

            string strESignal = null;
            string CalString = null;
            string strX = null;
            strX = Convert.ToString(Math.Round(X, 0));
            CalString = "=(((" + 2 + "/" + 3 + "/" + gc + ")*" + fck + "*" + strX + "*" + b + ")-((" + 2 + "/" + 3 + "/" + gc + ")*" + fck + "*" + X1 + "/" + 3 + "*" + b + "))/" + fck + "/" + strX + "/" + b;
            strESignal = "=0.002*" + strX + "/ 0.0035";
            if (IsWrite)
            {
                WriteHTMLRow("Parabolic depth", strESignal, "X1", Convert.ToString(X1), "mm", "0.002 * Xu / 0.0035");
                WriteHTMLRow("Area stress block", CalString, "k1", Convert.ToString(k1), "Constant", "0.364 * fck * x * b ; == 0.36 cl 38.1 of IS 456-2000 {(((2 / 3 / gc) * fck * X * B) - ((2 / 3 / gc) * fck * X1 / 3 * B))}");
            }
            return k1;
        }
        /// <summary>
        /// The steel strain at the limit is fy/gs/Es + 0.002, and similar triangles with the 0.0035
        /// concrete strain give Xu = 0.0035/(0.0035 + esu) * d. For fy 415, gs 1.15 and Es 200000
        /// that makes esu 0.0038 and Xu 0.479d, or 215.6 mm for d = 450.
        /// </summary>
        public static double usXuMaxWrite(double fy, double gs, double Es, double d, bool IsWrite)
        {
            double xuMax = 0;
            double esuMax = 0;
            esuMax = fy / gs / Es + 0.002;
            xuMax = 0.0035 / (0.0035 + esuMax) * d;
            string CalString = null;
            string strESignal = null;
            string ss = null;
            ss = Convert.ToString(Math.Round(esuMax, 4));
            CalString = "=(0.0035 / (0.0035 +" + ss + ")) *" + d;
            strESignal = "=(" + fy + "/" + gs + "/" + Es + "/)+0.002";
            if (IsWrite)
            {
                WriteHTMLRow("Ultimate strain in steel", strESignal, "esu", Convert.ToString(Math.Round(esuMax, 4)), "Constant", "((fy / gs / Es) + 0.002");
                WriteHTMLRow("Limiting depth of N-A", CalString, "Xu", Convert.ToString(Math.Round(xuMax, 0)), "mm", ("(0.0035 / (0.0035 + esu)) * d OR " + Math.Round(0.0035 / (0.0035 + esuMax), 2) + "d"));
            }
            return xuMax;
        }
        /// <summary>
        /// Finds the tension steel of a singly reinforced section by trial. Starting at ptmin, it
        /// raises pt in steps of 0.02 until usEmmuSteel exceeds MuNmm, or stops with a message box
        /// once pt passes 4. It writes rows explaining the result and returns pt*b*d/100, in mm²,
        /// for the ratio where it stopped.
        /// </summary>
        public static double usSteelAreaForGivenEmmuSinglyReinforcedWrite(double ptmin, double MuNmm, double fy, double gs, double Es, double fck, double gc, double b, double d, bool IsWrite)
        {
            double ast = 0;
            double k1 = 0;
            double k2EMMU = 0;
            double xu = 0;
            double xu1 = 0;
            double emmuSteel = 0;
            double pt = 0;
            emmuSteel = 0;
            double pt_minTmp = 0;
            pt_minTmp = ptmin;
            // k1 and k2 depend only on the material factors and d, so they are computed once,
            // before the loop, rather than on each trial.
            k2EMMU = usKayTwo(fy, gs, Es, fck, gc, b, d, ref xu, ref xu1, ref k1);
            while (emmuSteel < MuNmm)
            {
                emmuSteel = usEmmuSteel(fy, gs, Es, fck, gc, b, d, pt_minTmp, k1, k2EMMU);
                if (emmuSteel > MuNmm)
                {
                    break;
                }
                pt_minTmp = pt_minTmp + 0.02;
                // The 4 percent cap ends the search even if the moment is still short, so the area
                // returned can be smaller than MuNmm needs; the message box is the only sign of
                // this.
                if (pt_minTmp > 4)
                {
                    Microsoft.VisualBasic.Interaction.MsgBox("The Section can not be designed since maximimum allowable steel exceeds or depth is too small to pass design", Microsoft.VisualBasic.MsgBoxStyle.OkOnly, null);
                    break;
                }
            }
            // pt here holds an area in mm²: for example, 0.705% of 230 by 450 is 729.5 mm².
            pt = pt_minTmp * b * d / 100;
            ast = pt;
            string CalString = null;
            // If ptmin alone already gave enough moment, pt_minTmp was never increased and the
            // rows say so; otherwise they report the ratio found by trials, its moment and the
            // steel area.
            if (Math.Round(pt_minTmp, 3) == Math.Round(ptmin, 3))
            {
                WriteHTMLRow("Reqd Steel Percentage %", "=" + Math.Round(pt_minTmp, 3), "pt", Convert.ToString(Math.Round(pt_minTmp, 3)), "%", "ptMin = " + Convert.ToString(Math.Round(ptmin, 3)) + " produces higher Moment of Resistance than " + Convert.ToString(Math.Round(MuNmm / Math.Pow(10, 3), 3)));
                CalString = "= " + b + "*(" + d + "^2) * ((" + fy + "/" + gs + " ) * (" + Math.Round(pt_minTmp, 3) + "/" + 100 + " ) * (" + 1 + "-(" + Math.Round(k2EMMU, 3) + " * (" + fy + "/" + gs + ") / (" + Math.Round(k1, 3) + "*" + fck + ") * (" + Math.Round(pt_minTmp, 3) + "/" + 100 + "))))/10^6";
                WriteHTMLRow("MR Produced > than Factored Moment", CalString, "MRs", Convert.ToString(Math.Round(emmuSteel / Math.Pow(10, 6), 2)), "kN-m", "B * (d ^ 2) * ((fy / gs) * (pt / 100) * (1 - (k2 * (fy / gs) / (k1 * fck) * (pt / 100))))");
            }
            else
            {
                WriteHTMLRow("Reqd Steel Percentage %", "=" + Math.Round(pt_minTmp, 3), "pt", Convert.ToString(Math.Round(pt_minTmp, 3)), "%", "By trials; pt = " + Convert.ToString(Math.Round(pt_minTmp, 3) - 0.02) + " produces lower Moment of Resistance than " + Convert.ToString(Math.Round(MuNmm / Math.Pow(10, 6), 3)));
                CalString = "= " + b + "*(" + d + "^2) * ((" + fy + "/" + gs + " ) * (" + Math.Round(pt_minTmp, 3) + "/" + 100 + " ) * (" + 1 + "-(" + Math.Round(k2EMMU, 3) + " * (" + fy + "/" + gs + ") / (" + Math.Round(k1, 3) + "*" + fck + ") * (" + Math.Round(pt_minTmp, 3) + "/" + 100 + "))))/10^6";
                WriteHTMLRow("Moment of Resistance", CalString, "MR", Convert.ToString(Math.Round(emmuSteel / Math.Pow(10, 6), 2)), "kN-m", "B * (d ^ 2) * ((fy / gs) * (pt / 100) * (1 - (k2 * (fy / gs) / (k1 * fck) * (pt / 100))))");
                CalString = "=" + pt_minTmp + "*" + b + "*" + d + "/" + 100;
                WriteHTMLRow("Steel Required", CalString, "Ast", Convert.ToString(Math.Round(pt, 3)), "mm^2", "Ast = pt * B * d / 100");
            }
            return ast;
        }
        /// <summary>
        /// Moment governed by the steel for the ratio pt, in N-mm: b d² (fy/gs)(pt/100)(1 - k2
        /// (fy/gs)(pt/100)/(k1 fck)). For b 230, d 450, fy 415, gs 1.15, fck 20, k1 0.36, k2 0.416
        /// and pt 1, the bracket is 1 - 0.2085 = 0.7915 and the moment about 133.0e6.
        /// </summary>
        public static double usEmmuSteel(double fy, double gs, double Es, double fck, double gc, double b, double d, double pt, double k1, double k2)
        {
            double emmuSteel = b * Math.Pow(d, 2) * ((fy / gs) * (pt / 100) * (1 - (k2 * (fy / gs) / (k1 * fck) * (pt / 100))));
            return emmuSteel;
        }
        /// <summary>
        /// Non-writing counterpart of usKayTwoWrite. Xp comes back rounded to 2 decimals here,
        /// where usKayOneWrite rounds to whole millimetres.
        /// </summary>
        public static double usKayTwo(double fy, double gs, double Es, double fck, double gc, double b, double d, ref double Xu, ref double Xp, ref double k1)
        {
            double k2 = 0;
            k1 = usKayOne(fy, gs, Es, fck, gc, b, d, ref Xu, out Xp);
            k2 = Math.Round((Xu - ((2.0 / 3 / gc * fck * Xu * b * (Xu / 2) - 2.0 / 3 / gc * fck * b * Math.Pow(Xp, 2) / 12) / (k1 * fck * Xu * b))) / Xu, 3);
            return k2;
        }
        /// <summary>
        /// Fills Xu and Xp through ref and out and returns k1 rounded to 2 decimals; the rounding
        /// turns 0.3598 into 0.36 for gc 1.5.
        /// </summary>
        public static double usKayOne(double fy, double gs, double Es, double fck, double gc, double b, double d, ref double Xu, out double Xp)
        {
            double k1 = 0;
            double xp1 = 0;
            Xu = usXuMax(fy, gs, Es, d);
            Xp = Math.Round(0.002 * Xu / 0.0035, 2);
            xp1 = Xu - Xp;
            k1 = Math.Round(0.6666666666666666 / gc * fck * Xu * b - 0.6666666666666666 / gc * fck * Xp / 3 * b, 4);
            k1 = Math.Round(k1 / fck / Xu / b, 2);
            return k1;
        }
        /// <summary>
        /// Same limiting depth as usXuMaxWrite, without rows; 0.479 * 300 gives 143.8 mm for d 300
        /// with fy 415.
        /// </summary>
        public static double usXuMax(double fy, double gs, double Es, double d)
        {
            double xuMax = 0;
            double esuMax = 0;
            esuMax = fy / gs / Es + 0.002;
            xuMax = 0.0035 / (0.0035 + esuMax) * d;
            return xuMax;
        }
        /// <summary>
        /// Minimum effective depth from Mu = k fck b d², so d = sqrt(Mu/(k fck b)), with k from
        /// usKay; Abs keeps a negative moment from producing NaN. For example, Mu 100e6 N-mm, k
        /// 0.138, fck 20 and b 230 give sqrt(157,530) = 397 mm. A depth greater than d raises a
        /// message box; the computed depth is written and returned either way.
        /// </summary>
        public static double usCheckForDepthWrite(double Mu, double fy, double gs, double Ec, double Es, double fck, double gc, double b, double d)
        {
            double DeptUsed = 0;
            double depT = 0;
            double k1EMMU = 0;
            k1EMMU = usKay(fy, gs, Ec, Es, fck, gc, b, d);
            depT = Math.Sqrt(Math.Abs(Mu / (k1EMMU * fck * b)));
            if (depT > d)
            {
                DeptUsed = depT;
                Microsoft.VisualBasic.Interaction.MsgBox("Sectional Depth is NOT Enough and the program suggests to modify parameters; Design requires minimum of " + Math.Round(depT) + " mm against existing " + Math.Round(d, 0) + " mm", Microsoft.VisualBasic.MsgBoxStyle.OkOnly, null);
            }
            else
            {
                DeptUsed = depT;
            }
            string CalString = null;
            CalString = "=Sqrt(" + Microsoft.VisualBasic.Strings.Format(Mu, "##,##0") + "/ (" + k1EMMU + "*" + fck + "*" + b + "))";
            WriteHTMLRow("Min Depth", CalString, "dr", Convert.ToString(Math.Round(depT, 0)), "mm", "Using formula Mu = k * fck * B * d^2");
            return DeptUsed;
        }
        /// <summary>
        /// Moment coefficient k = concrete moment / (fck b d²) at the limiting depth. It reduces to
        /// k1 (Xu/d)(1 - k2 Xu/d): for fy 415 and gc 1.5 that is 0.36 * 0.479 * (1 - 0.416 * 0.479)
        /// = 0.138, independent of fck, b and d.
        /// </summary>
        public static double usKay(double fy, double gs, double Ec, double Es, double fck, double gc, double b, double d)
        {
            double k = 0;
            double xu = 0;
            double x1 = 0; //Parabolic
            double k1 = 0;
            double k2 = 0; //Stress at Depth
            double emmuConcrete = 0;
            k2 = usKayTwo(fy, gs, Es, fck, gc, b, d, ref xu, ref x1, ref k1);
            emmuConcrete = usEmmuConcrete(fck, b, d, xu, k1, k2);
            k = Math.Round(emmuConcrete / (fck * b * Math.Pow(d, 2)), 3);
            return k;
        }
        /// <summary>
        /// Returns N-mm; EmmuConcrete computes the same product but divides by 10⁶.
        /// </summary>
        public static double usEmmuConcrete(double fck, double b, double d, double Xu, double k1, double k2)
        {
            double emmuConcrete = k1 * fck * Xu * b * (d - k2 * Xu);
            return emmuConcrete;
        }
        #endregion "Dynamic Factors"
        #endregion - Mu and k -
        #region - HTML Barbending Schedules -
        /// <summary>
        /// Draws a support symbol at Position on canvas CN. Pinned and roller supports get the
        /// yellow triangle with circles and ground hatching; a fixed support gets a vertical line
        /// with short hatches. SizePx is overwritten with 20 and RotAngle is 0, so the symbol is 20
        /// px at any SizePx and Transform returns the points unchanged.
        /// </summary>
        protected internal static void HTMLSupportsSystem(string CN, double L, double SizePx, double[] Position, bool IsFixed, bool IsRoller)
        {
            try
            {
                double RotAngle = 0;
                SizePx = 20;
                double HatchDia;
                int i;
                double[] SupportCoords;
                double[] ArrowCoords = new double[6];
                double[] P = new double[2];
                double[] OriginCoord = new double[2];
                OriginCoord[0] = 0;
                OriginCoord[1] = L;
                // The line drawn after the hatching uses HatchDia * L, which comes to 180 px for
                // any non-zero L.
                HatchDia = 180.0 / L;
                int HatchTo = 0;
                bool clk = false;
                double[] PTran = new double[1];
                ArrowCoords[0] = 0;
                ArrowCoords[1] = 0;
                ArrowCoords[2] = ArrowCoords[0] + SizePx / 2;
                ArrowCoords[3] = ArrowCoords[1] + SizePx;
                ArrowCoords[4] = ArrowCoords[0] - SizePx / 2;
                ArrowCoords[5] = ArrowCoords[1] + SizePx;
                double[] PRot;
                double ArcR = SizePx / 8;
                clk = true;
                // A pinned support (neither roller nor fixed) gets one circle at the apex. A
                // roller gets four: the apex plus three along the base, raised by ArcR = 20/8 =
                // 2.5. With base corners at (10, 20) and (-10, 20), the roller centres are (0,0),
                // (-7.5,22.5), (0,22.5) and (7.5,22.5) before the move.
                if (!(IsRoller || IsFixed))
                {
                    HatchTo = 2;
                    PTran = new double[HatchTo];
                    PTran[0] = ArrowCoords[0];
                    PTran[1] = ArrowCoords[1];
                }
                else if (IsRoller && !IsFixed)
                {
                    HatchTo = 8;
                    PTran = new double[HatchTo];
                    PTran[0] = ArrowCoords[0];
                    PTran[1] = ArrowCoords[1];
                    PTran[2] = ArrowCoords[4] + ArcR;
                    PTran[3] = ArrowCoords[5] + ArcR;
                    PTran[4] = (ArrowCoords[2] + ArrowCoords[4]) / 2;
                    PTran[5] = (ArrowCoords[3] + ArrowCoords[5]) / 2 + ArcR;
                    PTran[6] = ArrowCoords[2] - ArcR;
                    PTran[7] = ArrowCoords[3] + ArcR;
                }
                for (i = 0; (i <= 4); i = (i + 2))
                {
                    P[0] = ArrowCoords[i];
                    P[1] = ArrowCoords[(i + 1)];
                    PRot = Transform(P, RotAngle, clk);
                    ArrowCoords[i] = PRot[0];
                    ArrowCoords[(i + 1)] = PRot[1];
                }

                Move(ArrowCoords, Position);
                if (!IsFixed)
                {
                    // Each circle centre is rotated, copied into P and moved in place. P is
                    // refilled on every pass because Move changes it.
                    for (i = 0; (i < HatchTo); i = (i 
                                + 2)) {
                        P[0] = PTran[i];
                        P[1] = PTran[(i + 1)];
                        PRot = Transform(P, RotAngle, clk);
                        PTran[i] = PRot[0];
                        PTran[(i + 1)] = PRot[1];
                        P[0] = PTran[i];
                        P[1] = PTran[(i + 1)];
                        Move(P, Position);
                        HTMLArc(CN, P, SizePx / 6, 0, 8 * Math.Atan(1), true, 0.5, true, "blue");
                    }
                }
                if (!IsFixed)
                {
                    HTMLPolyline2D(CN, ArrowCoords, true, 1, true, "yellow");
                    if (!IsRoller)
                    {
                        // Nine short diagonal strokes under the base, each 2 px wide (SizePx/10)
                        // and 5 px tall (SizePx/4), starting at the left base corner; together
                        // they cover 18 of the base's 20 px.
                        SupportCoords = new double[4];
                        for (i = 0; i <= 8; i++)
                        {
                            SupportCoords[0] = ArrowCoords[4] + SizePx / 10 * i;
                            SupportCoords[1] = ArrowCoords[5];
                            SupportCoords[2] = ArrowCoords[4] + SizePx / 10 * (i + 1);
                            SupportCoords[3] = ArrowCoords[5] + SizePx / 4;
                            HTMLPolyline2D(CN, SupportCoords, false, 0.5, false, "blue");
                        }
                        HTMLLineOrds(CN, SupportCoords[1], SupportCoords[0], SupportCoords[1] + HatchDia * L, SupportCoords[0], 0.5, "blue", 2, "5 1");
                    }
                }
                else
                {
                    SupportCoords = new double[4];
                    SupportCoords[0] = (ArrowCoords[2] + ArrowCoords[4]) / 2;
                    SupportCoords[1] = (ArrowCoords[3] + ArrowCoords[5]) / 2;
                    SupportCoords[2] = ArrowCoords[0];
                    SupportCoords[3] = ArrowCoords[1] - SizePx;
                    HTMLPolyline2D(CN, SupportCoords, false, 0.5, false, "blue");
                    Move(P, Position);
                    for (i = 0; i <= 8; i++)
                    {
                        SupportCoords = new double[4];
                        SupportCoords[0] = ArrowCoords[0];
                        SupportCoords[1] = ArrowCoords[1] - SizePx + SizePx / 5 * i;
                        SupportCoords[2] = ArrowCoords[0] - SizePx / 7;
                        SupportCoords[3] = ArrowCoords[1] - SizePx + SizePx / 5 * (i + 1);
                        HTMLPolyline2D(CN, SupportCoords, false, 0.5, false, "blue");
                    }
                }
            }
            catch (Exception exe)
            {
                throw exe;
            }
        }
        /// <summary>
        /// Draws only when IsFixed is true, and then in red: the vertical line and hatching of
        /// HTMLSupportsSystem's fixed branch, but with the caller's sizePx and Rotation. Rotation
        /// moves the three triangle points; the line and hatch offsets are added afterwards in
        /// screen coordinates, so they stay vertical at any angle. For IsFixed false nothing is
        /// written.
        /// </summary>
        protected internal static void HTMLFreeFixedSupport(string CN, double sizePx, double[] Position, double Rotation, bool IsFixed)
        {
            try
            {
                double Staircaselength;
                double[] StaircaseCoords;
                double[] tArrowCoords = new double[6];
                double[] P = new double[2];
                double[] OriginCoord = new double[2];
                int i;
                int HatchTo = 0;
                bool clk;
                double[] PTran = new double[1];
                double[] PRot;
                tArrowCoords[0] = 0;
                tArrowCoords[1] = 0;
                tArrowCoords[2] = tArrowCoords[0] + sizePx / 2;
                tArrowCoords[3] = tArrowCoords[1] + sizePx;
                tArrowCoords[4] = tArrowCoords[0] - sizePx / 2;
                tArrowCoords[5] = tArrowCoords[1] + sizePx;
                Staircaselength = sizePx / 10;
                clk = true;
                if (IsFixed)
                {
                    for (i = 0; (i <= 4); i = (i + 2))
                    {
                        P[0] = tArrowCoords[i];
                        P[1] = tArrowCoords[(i + 1)];
                        PRot = Transform(P, Rotation, clk);
                        tArrowCoords[i] = PRot[0];
                        tArrowCoords[(i + 1)] = PRot[1];
                    }
                    Move(tArrowCoords, Position);

                    for (i = 0; (i < HatchTo); i = (i 
                            + 2)) {
                        P[0] = PTran[i];
                        P[1] = PTran[(i + 1)];
                        PRot = Transform(P, Rotation, clk);
                        PTran[i] = PRot[0];
                        PTran[(i + 1)] = PRot[1];
                        P[0] = PTran[i];
                        P[1] = PTran[(i + 1)];
                        Move(P, Position);
                        HTMLArc(CN, P, Staircaselength, 0, 8 * Math.Atan(1), true, 1, true, "Red");
                    }

                    StaircaseCoords = new double[4];
                    StaircaseCoords[0] = (tArrowCoords[2] + tArrowCoords[4]) / 2;
                    StaircaseCoords[1] = (tArrowCoords[3] + tArrowCoords[5]) / 2;
                    StaircaseCoords[2] = tArrowCoords[0];
                    StaircaseCoords[3] = tArrowCoords[1] - sizePx;

                    HTMLPolyline2D(CN, StaircaseCoords, false, 0.5, false, "Red");
                    for (i = 0; i <= 8; i++)
                    {
                        StaircaseCoords = new double[4];
                        StaircaseCoords[0] = tArrowCoords[0];
                        StaircaseCoords[1] = tArrowCoords[1] - sizePx + sizePx / 5 * i;
                        StaircaseCoords[2] = tArrowCoords[0] - sizePx / 7;
                        StaircaseCoords[3] = tArrowCoords[1] - sizePx + sizePx / 5 * (i + 1);
                        HTMLPolyline2D(CN, StaircaseCoords, false, 1, false, "Red");
                    }
                }

            }
            catch (Exception exe)
            {
                throw exe;
            }
        }
        /// <summary>
        /// Variant of HTMLSupportsSystem that uses the caller's sizePx and Rotation. sizePx/10
        /// serves both as the roller offset and as the circle radius, and the extra 180 px line is
        /// not drawn. Hatch offsets are added after rotation, so the hatching keeps its screen
        /// orientation.
        /// </summary>
        protected internal static void UpdateHTMLSupportsSystem(string CN, double sizePx, double[] Position, double Rotation, bool IsFixed, bool IsRoller)
        {
            try
            {
                double UpdateStaircaselength;
                double[] UpdateStaircaseCoords;
                double[] UpdateArrowCoords = new double[6];
                double[] P = new double[2];
                double[] OriginCoord = new double[2];
                int j;
                int HatchTo = 0;
                bool clk;
                double[] PTran = new double[1];
                double[] PRot;
                UpdateArrowCoords[0] = 0;
                UpdateArrowCoords[1] = 0;
                UpdateArrowCoords[2] = UpdateArrowCoords[0] + sizePx / 2;
                UpdateArrowCoords[3] = UpdateArrowCoords[1] + sizePx;
                UpdateArrowCoords[4] = UpdateArrowCoords[0] - sizePx / 2;
                UpdateArrowCoords[5] = UpdateArrowCoords[1] + sizePx;
                UpdateStaircaselength = sizePx / 10;
                clk = true;
                if (!(IsRoller || IsFixed))
                {
                    HatchTo = 2;
                    PTran = new double[HatchTo];
                    PTran[0] = UpdateArrowCoords[0];
                    PTran[1] = UpdateArrowCoords[1];
                }
                else if (IsRoller && !IsFixed)
                {
                    HatchTo = 8;
                    PTran = new double[HatchTo];
                    PTran[0] = UpdateArrowCoords[0];
                    PTran[1] = UpdateArrowCoords[1];
                    PTran[2] = UpdateArrowCoords[4] + UpdateStaircaselength;
                    PTran[3] = UpdateArrowCoords[5] + UpdateStaircaselength;
                    PTran[4] = (UpdateArrowCoords[2] + UpdateArrowCoords[4]) / 2;
                    PTran[5] = (UpdateArrowCoords[3] + UpdateArrowCoords[5]) / 2 + UpdateStaircaselength;
                    PTran[6] = UpdateArrowCoords[2] - UpdateStaircaselength;
                    PTran[7] = UpdateArrowCoords[3] + UpdateStaircaselength;
                }
                for (j = 0; (j <= 4); j = (j + 2))
                {
                    P[0] = UpdateArrowCoords[j];
                    P[1] = UpdateArrowCoords[(j + 1)];
                    PRot = Transform(P, Rotation, clk);
                    UpdateArrowCoords[j] = PRot[0];
                    UpdateArrowCoords[(j + 1)] = PRot[1];
                }
                // The triangle is rotated about its tip first and then placed at Position, the
                // same order HTMLArrow uses.
                Move(UpdateArrowCoords, Position);
                if (!IsFixed)
                {
                    for (j = 0; (j < HatchTo); j = (j 
                            + 2)) {
                        P[0] = PTran[j];
                        P[1] = PTran[(j + 1)];
                        PRot = Transform(P, Rotation, clk);
                        PTran[j] = PRot[0];
                        PTran[(j + 1)] = PRot[1];
                        P[0] = PTran[j];
                        P[1] = PTran[(j + 1)];
                        Move(P, Position);
                        HTMLArc(CN, P, UpdateStaircaselength, 0, 8 * Math.Atan(1), true, 1, true, "blue");
                    }
                }
                if (!IsFixed)
                {
                    HTMLPolyline2D(CN, UpdateArrowCoords, true, 1, true, "yellow");
                    if (!IsRoller)
                    {
                        for (j = 0; j <= 8; j++)
                        {
                            UpdateStaircaseCoords = new double[4];
                            UpdateStaircaseCoords[0] = UpdateArrowCoords[4] + sizePx / 10 * j;
                            UpdateStaircaseCoords[1] = UpdateArrowCoords[5];
                            UpdateStaircaseCoords[2] = UpdateArrowCoords[4] + sizePx / 10 * (j + 1);
                            UpdateStaircaseCoords[3] = UpdateArrowCoords[5] + sizePx / 4;
                            HTMLPolyline2D(CN, UpdateStaircaseCoords, false, 1, false, "blue");
                        }
                    }
                }
                else
                {
                    UpdateStaircaseCoords = new double[4];
                    UpdateStaircaseCoords[0] = (UpdateArrowCoords[2] + UpdateArrowCoords[4]) / 2;
                    UpdateStaircaseCoords[1] = (UpdateArrowCoords[3] + UpdateArrowCoords[5]) / 2;
                    UpdateStaircaseCoords[2] = UpdateArrowCoords[0];
                    UpdateStaircaseCoords[3] = UpdateArrowCoords[1] - sizePx;
                    HTMLPolyline2D(CN, UpdateStaircaseCoords, false, 0.5, false, "blue");
                    for (j = 0; j <= 8; j++)
                    {
                        UpdateStaircaseCoords = new double[4];
                        UpdateStaircaseCoords[0] = UpdateArrowCoords[0];
                        UpdateStaircaseCoords[1] = UpdateArrowCoords[1] - sizePx + sizePx / 5 * j;
                        UpdateStaircaseCoords[2] = UpdateArrowCoords[0] - sizePx / 7;
                        UpdateStaircaseCoords[3] = UpdateArrowCoords[1] - sizePx + sizePx / 5 * (j + 1);
                        HTMLPolyline2D(CN, UpdateStaircaseCoords, false, 1, false, "blue");
                    }
                }
            }
            catch (Exception exe)
            {
                throw exe;
            }
        }
        /// <summary>
        /// Always draws the yellow triangle. IsRoller chooses four circles, at the apex and three
        /// under the base, with no hatching; otherwise it draws one circle at the apex and the nine
        /// base hatch strokes. Circles have radius sizePx/10.
        /// </summary>
        protected internal static void HTMLPinnedRollerSupport(string CN, double sizePx, double[] Position, double Rotation, bool IsFixed, bool IsRoller)
        {
            try
            {
                double PFstaircaselength;
                double[] PFStaircaseCoords;
                double[] PFArrowCoords = new double[6];
                double[] P = new double[2];
                double[] OriginCoord = new double[2];
                int i;
                int PFHatchTo = 0;
                bool clk;
                double[] PTran = new double[1];
                double[] PRot;
                PFArrowCoords[0] = 0;
                PFArrowCoords[1] = 0;
                PFArrowCoords[2] = PFArrowCoords[0] + sizePx / 2;
                PFArrowCoords[3] = PFArrowCoords[1] + sizePx;
                PFArrowCoords[4] = PFArrowCoords[0] - sizePx / 2;
                PFArrowCoords[5] = PFArrowCoords[1] + sizePx;
                PFstaircaselength = sizePx / 10;
                clk = true;
                if (!IsRoller)
                {
                    PFHatchTo = 2;
                    PTran = new double[PFHatchTo];
                    PTran[0] = PFArrowCoords[0];
                    PTran[1] = PFArrowCoords[1];
                }
                else
                {
                    PFHatchTo = 8;
                    PTran = new double[PFHatchTo];
                    PTran[0] = PFArrowCoords[0];
                    PTran[1] = PFArrowCoords[1];
                    PTran[2] = PFArrowCoords[4] + PFstaircaselength;
                    PTran[3] = PFArrowCoords[5] + PFstaircaselength;
                    PTran[4] = (PFArrowCoords[2] + PFArrowCoords[4]) / 2;
                    PTran[5] = (PFArrowCoords[3] + PFArrowCoords[5]) / 2 + PFstaircaselength;
                    PTran[6] = PFArrowCoords[2] - PFstaircaselength;
                    PTran[7] = PFArrowCoords[3] + PFstaircaselength;
                }
                for (i = 0; (i <= 4); i = (i + 2))
                {
                    P[0] = PFArrowCoords[i];
                    P[1] = PFArrowCoords[(i + 1)];
                    PRot = Transform(P, Rotation, clk);
                    PFArrowCoords[i] = PRot[0];
                    PFArrowCoords[(i + 1)] = PRot[1];
                }
                Move(PFArrowCoords, Position);

                for (i = 0; (i < PFHatchTo); i = (i + 2))
                {
                    P[0] = PTran[i];
                    P[1] = PTran[(i + 1)];
                    PRot = Transform(P, Rotation, clk);
                    PTran[i] = PRot[0];
                    PTran[(i + 1)] = PRot[1];
                    P[0] = PTran[i];
                    P[1] = PTran[(i + 1)];
                    Move(P, Position);

                    HTMLArc(CN, P, PFstaircaselength, 0, 8 * Math.Atan(1), true, 1, true, "blue");
                }


                HTMLPolyline2D(CN, PFArrowCoords, true, 1, true, "yellow");

                if (!IsRoller)
                {
                    for (i = 0; i <= 8; i++)
                    {
                        PFStaircaseCoords = new double[4];
                        PFStaircaseCoords[0] = PFArrowCoords[4] + sizePx / 10 * i;
                        PFStaircaseCoords[1] = PFArrowCoords[5];
                        PFStaircaseCoords[2] = PFArrowCoords[4] + sizePx / 10 * (i + 1);
                        PFStaircaseCoords[3] = PFArrowCoords[5] + sizePx / 4;
                        HTMLPolyline2D(CN, PFStaircaseCoords, false, 1, false, "blue");
                    }
                }
            }
            catch (Exception exe)
            {
                throw exe;
            }
        }
        /// <summary>
        /// Reads Coords as consecutive triplets and keeps the second and third value of each as an
        /// x,y pair. Each pair is scaled by DSF and placed relative to the origin O with y negated,
        /// because canvas y grows downward. For example, nine values give three points, and the
        /// pair (2, 1) with O = (10, 200) and DSF 50 lands at (110, 150). Any error is swallowed
        /// and nothing is drawn.
        /// </summary>
        protected internal static void StaircaseGeometryCanvas(double[] O, double DSF, double[] Coords, string CN, bool IsClosed)
        {
            try
            {
                double[] Sp = null;
                double[] Pt = null;
                int i;
                int j = 0;
                // Array size (upper bound + 2) * 2 / 3 uses integer division: nine values give
                // 10*2/3 = 6 slots, which is three points.
                Sp = new double[((Coords.GetUpperBound(0) + 2) * 2 / 3)];
                for (i = 0; i < Coords.GetUpperBound(0); i += 3)
                {
                    Sp[j] = Coords[i + 1];
                    Sp[(j + 1)] = Coords[i + 2];
                    j += 2;
                }
                Pt = new double[Sp.Length];
                for (j = 0; j < Pt.Length; j += 2)
                {
                    Pt[j] = O[0] + Sp[j] * DSF;
                    Pt[j + 1] = O[1] - Sp[j + 1] * DSF;
                }

                HTMLPolyline2D(CN, Pt, IsClosed, 0.75, false, "blue");
            }
            catch
            {
            }
        }
        /// <summary>
        /// Draws the footing plan with the punching perimeter and writes the punching shear check.
        /// The critical section lies D/2 outside each face, so its sides are Dx + D and Dy + D and
        /// BO = 2(Dx + D) + 2(Dy + D). The shear force is gf times the area outside that section
        /// times the mean of the four corner pressures, and tv is that force over BO*D. Lengths are
        /// in m and pressures in kN/m², and the 10³ and 10⁶ factors turn the result into N/mm².
        /// </summary>
        protected internal static void FootingPunchingShearChecks(double DSF, double Lx, double Ly, double Dx, double Dy, double D, double QmaxXY, double QmaxX, double QmaxY, double Qminn, double gf, double tvx, double tc, double fck, int i)
        {
            try
            {
                string PunchingshearCN;
                double[] Coords = new double[8];
                // The canvas name includes i, so each step's diagram gets its own canvas id.
                PunchingshearCN = "Punching Shear: " + i;
                HTMLConvas(PunchingshearCN, DSF * Lx, DSF * Ly, "", "", "", "");
                Coords[0] = 0;
                Coords[1] = 0;
                Coords[2] = Lx * DSF;
                Coords[3] = 0;
                Coords[4] = Lx * DSF;
                Coords[5] = Ly * DSF;
                Coords[6] = 0;
                Coords[7] = Ly * DSF;
                HTMLPolyline2D(PunchingshearCN, Coords, true, 0.75, true, "#CCCC00");

                // Second rectangle: the critical section, centred in the footing and drawn in red
                // over the yellow plan.
                Coords[0] = (Lx / 2 - Dx / 2 - D / 2) * DSF;
                Coords[1] = (Ly / 2 - Dy / 2 - D / 2) * DSF;
                Coords[2] = (Lx / 2 + Dx / 2 + D / 2) * DSF;
                Coords[3] = (Ly / 2 - Dy / 2 - D / 2) * DSF;
                Coords[4] = (Lx / 2 + Dx / 2 + D / 2) * DSF;
                Coords[5] = (Ly / 2 + Dy / 2 + D / 2) * DSF;
                Coords[6] = (Lx / 2 - Dx / 2 - D / 2) * DSF;
                Coords[7] = (Ly / 2 + Dy / 2 + D / 2) * DSF;
                HTMLPolyline2D(PunchingshearCN, Coords, true, 0.75, true, "#FF0000");

                double BO = 2 * (Dx + D) + 2 * (Dy + D);
                double Area;
                {
                    WriteHTMLHeaderRow("Punching Shear Sectional Dimensions", "blue");
                    WriteHTMLRow("Depth at the section", "", "Dcs", Convert.ToString(D), "m", "");

                    string strCaption = "";
                    if (i == 0)
                        strCaption = "D/2 away from Column";
                    else
                        strCaption = "D/2 away from Step/Pedastal: " + i;
                    WriteHTMLRow(strCaption, "=2.0 *((" + Dx + "+" + D + "))+2.0 *(" + Dy + "+" + D + ")", "BO", Convert.ToString(2 * (Dx + D) + 2 * (Dy + D)), "m", "2 * ((Dx + D)) + 2 * (Dy + D)");
                    Area = Math.Round(Lx * Ly - (Dx + D) * (Dy + D), 3);
                    double hb = 0;
                    double VuReq = 0;
                    hb = 0;
                    hb = Lx * Ly - (Dx + D) * (Dy + D);
                    WriteHTMLRow("Shear Area", "=(" + Math.Round(Lx, 2) + "*" + Math.Round(Ly, 2) + ")-((" + Dx + "+" + D + ")) * (" + Dy + "+" + D + ")", "Area", Convert.ToString(Area), "sqm", "((Dx + D)) * (Dy + D)");

                    // For example, Lx = Ly = 2, Dx = Dy = 0.3, D = 0.4, mean pressure 150 and gf
                    // 1.5 give BO 2.8 and Area 4 - 0.49 = 3.51. The force is 1.5*3.51*150*10³ =
                    // 789,750 N, and over 2.8*0.4*10⁶ mm² that is 0.71 N/mm².
                    tvx = Math.Round(gf * Area * ((QmaxXY + QmaxX + QmaxY + Qminn) / 4 * Math.Pow(10, 3)) / (BO * D * Math.Pow(10, 6)), 2);
                    VuReq = gf * Area * ((QmaxXY + QmaxX + QmaxY + Qminn) / 4 * Math.Pow(10, 3)) / (BO * D * Math.Pow(10, 6));
                    WriteHTMLRow("Shear Stress", "=" + gf + "*" + Area + "*" + "((" + Math.Round(QmaxXY, 2) + "+" + Math.Round(QmaxX, 2) + "+" + Math.Round(QmaxY, 2) + "+" + Math.Round(Qminn, 2) + ")/4 *10&sup3;) /(" + Math.Round(BO, 2) + "*" + D + "*10&sup6;)", "tv", Convert.ToString(tvx), "N/mm&sup2;", "gf * A * ((QmaxXY + QmaxX + QmaxY + Qminn) / 4 * 10&sup3;) / (BO * D * 10&sup6;)");
                    // tvx and tc arrive by value, so what is assigned to them here is used only
                    // inside this method; the pass or fail row is the check's only output.
                    double Tc = 0;
                    double Ks = 0;
                    double PedestalLen = 0;
                    double PedestalX = 0;
                    double PedestalY = 0;
                    // Permissible punching stress is 0.25 sqrt(fck), about 1.118 N/mm² for fck 20,
                    // before it is scaled by ks.
                    Tc = 0.25 * Math.Sqrt(fck);
                    // 'IS Code 456:2000 Cl: 31.6.3.1 ks
                    if (Dx > Dy)
                    {
                        PedestalLen = Dx;
                    }
                    else
                    {
                        PedestalLen = Dy;
                    }
                    if (Dx < Dy)
                    {
                        PedestalX = Dx;
                    }
                    else
                    {
                        PedestalX = Dy;
                    }
                    // ks = 0.5 + shorter side / longer side, capped at 1. A square column gives
                    // 1.5 and is capped to 1, 0.3 by 0.6 gives exactly 1, and 0.2 by 0.6 gives
                    // 0.83.
                    if ((0.5 + PedestalX / PedestalLen) > 1)
                    {
                        PedestalY = 1;
                    }
                    else
                    {
                        PedestalY = 0.5 + PedestalX / PedestalLen;
                    }
                    Ks = PedestalY;
                    tc = Tc * Ks;
                    // The unrounded VuReq is compared, not the 2-decimal tvx shown in the row.
                    if (tc < VuReq)
                    {
                        WriteHTMLHeaderRow("Section fails in Punching Shear", "red");
                    }
                    else
                    {
                        WriteHTMLHeaderRow("Section Passes for Punching Shear", "white");
                    }
                }
            }
            catch (Exception exe)
            {
                throw exe;
            }

        }
        /// <summary>
        /// Rectangle Lx by Ly centred on (CentreX, CentreY), scaled by DSF, closed and unfilled at
        /// alpha 0.75. For example, centre (1, 1), Lx 2, Ly 1 and DSF 60 give corners from (0, 30)
        /// to (120, 90).
        /// </summary>
        protected internal static void FootingPlansFromCentrePoint(string FP, double CentreX, double CentreY, double Lx, double Ly, double DSF)
        {
            try
            {
                double[] PlanCoords = new double[8];
                PlanCoords[0] = DSF * (CentreX - Lx / 2);
                PlanCoords[1] = DSF * (CentreY - Ly / 2);
                PlanCoords[2] = DSF * (CentreX + Lx / 2);
                PlanCoords[3] = DSF * (CentreY - Ly / 2);
                PlanCoords[4] = DSF * (CentreX + Lx / 2);
                PlanCoords[5] = DSF * (CentreY + Ly / 2);
                PlanCoords[6] = DSF * (CentreX - Lx / 2);
                PlanCoords[7] = DSF * (CentreY + Ly / 2);
                HTMLPolyline2D(FP, PlanCoords, true, 0.75, false, "");
            }
            catch (Exception exe)
            {
                throw exe;
            }
        }
        /// <summary>
        /// Rectangle of width Lx centred on CentreX, with its bottom edge at CentreY and its top
        /// edge Ly above; Ly is subtracted because canvas y grows downward. FootingFinalDrawing
        /// uses this to stack the base, the steps and the column block upward from the bottom of
        /// the canvas.
        /// </summary>
        protected internal static void FootingElevationsFromCentrePoint(string FP, double CentreX, double CentreY, double Lx, double Ly, double DSF)
        {
            try
            {
                double[] ElevCoords = new double[8];
                ElevCoords[0] = DSF * (CentreX - Lx / 2);
                ElevCoords[1] = DSF * (CentreY - Ly);
                ElevCoords[2] = DSF * (CentreX + Lx / 2);
                ElevCoords[3] = DSF * (CentreY - Ly);
                ElevCoords[4] = DSF * (CentreX + Lx / 2);
                ElevCoords[5] = DSF * CentreY;
                ElevCoords[6] = DSF * (CentreX - Lx / 2);
                ElevCoords[7] = DSF * CentreY;
                HTMLPolyline2D(FP, ElevCoords, true, 1, false, "");
            }
            catch (Exception exe)
            {
                throw exe;
            }
        }
        /// <summary>
        /// Sizes a footing from the load Pg and the bearing capacity SBCqs. Ly = sqrt(Pg/SBC)/YbyX,
        /// rounded up to the next 0.01, and Lx = Ly*YbyX; each side is then raised to six times the
        /// eccentricity in its direction if that is larger, which keeps the resultant within the
        /// middle third. For example, Pg 900, SBC 200 and YbyX 1 give sqrt(4.5) = 2.1213, so Lx =
        /// Ly = 2.13. Errors are swallowed, leaving Lx and Ly as far as they had been set.
        /// </summary>
        protected internal static void FootingSizeFixation(double Mx, double My, double Pg, double SBCqs, double YbyX, ref double Lx, ref double Ly)
        {
            try
            {
                double ex = 0;
                double ey = 0;
                double Lx1;
                double Ly1 = 0;

                ex = Mx / Pg;
                ey = My / Pg;
                // Lx1 is simply 6*ex, since *100/100 changes nothing. For example, Mx 60 with Pg
                // 900 gives ex 0.067 and Lx1 0.4, which does not govern over 2.13.
                Lx1 = 6 * ex * 100 / 100;
                Ly1 = 6 * ey * 100 / 100;
                //initial size for bigger dimension
                Ly = Math.Ceiling(Math.Round(Math.Sqrt(Pg / SBCqs) / YbyX * 100, 3)) / 100;
                //take lower dimension proportional
                Lx = Math.Round(Ly * YbyX, 2);
                //check depending on whether dim is biggerfor eccentricity
                if (Lx1 > Lx)
                {
                    Lx = Lx1;
                }
                if (Ly1 > Ly)
                {
                    Ly = Ly1;
                }
            }
            catch
            {
            }

        }
        /// <summary>
        /// Returns through q1 and q2 the soil pressures at the far column face, a distance Ly/2 +
        /// Dy/2 from the edge, by linear interpolation: q1 between QmaxY and QmaxXY, q2 between
        /// Qminn and QmaxX, each rounded to 2 decimals. For example, Ly 2 and Dy 0.4 give the
        /// fraction 0.6, so QmaxY 100 and QmaxXY 150 give q1 = 130. With IsWrite it also draws the
        /// two face lines and writes both rows.
        /// </summary>
        protected internal static void PressureDiagramXX(string canvas, double Lx, double Ly, double Dx, double Dy, double PSF, double DSF, double QmaxXY, double QmaxX, double QmaxY, double Qminn, ref double q1, ref double q2, bool IsWrite)
        {
            try
            {
                double[] P1 = new double[2];
                double[] P2 = new double[2];
                double[] P3 = new double[2];
                double[] P4 = new double[2];
                double[] P5 = new double[2];
                string PressureXXCN;
                double Ptx = 0;
                double Ptmaxxy = 0;
                double PtmaxX = 0;
                // Pressure distribution along Maxx
                PressureXXCN = canvas;
                // Ptx is the diagram width in pixels. The pressure profile runs linearly from
                // PtmaxX at x = 0 to Ptmaxxy at x = Ptx, both scaled by PSF.
                Ptx = Lx * DSF;
                Ptmaxxy = QmaxXY * PSF;
                PtmaxX = QmaxX * PSF;
                P5[0] = 0;
                P5[1] = 0;
                P1[0] = 0;
                P1[1] = 0;
                P2[0] = Ptx;
                P2[1] = 0;
                P3[0] = Ptx;
                P3[1] = Ptmaxxy;
                P4[0] = 0;
                P4[1] = PtmaxX;
                // Face lines sit at the canvas centre minus and plus half the scaled column width,
                // and reach up to the profile height at that x.
                P1[0] = Ptx / 2 - Dx * DSF / 2;
                P1[1] = 0;
                P2[0] = P1[0];
                P2[1] = PtmaxX + (Ptmaxxy - PtmaxX) / Ptx * P1[0];
                q1 = Math.Round(QmaxY + (QmaxXY - QmaxY) * (Ly / 2 + Dy / 2) / Ly, 2);
                q2 = Math.Round(Qminn + (QmaxX - Qminn) * (Ly / 2 + Dy / 2) / Ly, 2);
                if (IsWrite)
                {
                    HTMLLine(PressureXXCN, P1, P2);

                    string BendingMomentReqd = "=" + Math.Round(QmaxY, 2) + "+ ((" + Math.Round(QmaxXY, 2) + "-" + Math.Round(QmaxY, 2) + ")*(" + Math.Round(Ly, 2) + "/2.0 -" + Math.Round(Dy, 2) + "/2.0)/" + Math.Round(Ly, 2) + ")";
                    WriteHTMLRow("Pressure on extreme left along column face", BendingMomentReqd, "q1", Convert.ToString(Math.Round(q1, 3)), "kN/m&sup2;", "QmaxY + ((QmaxXY - QmaxY) * (Ly / 2 + Dy / 2)) / Ly");
                    P1[0] = Ptx / 2 + Dx * DSF / 2;
                    P1[1] = 0;
                    P2[0] = P1[0];
                    P2[1] = PtmaxX + (Ptmaxxy - PtmaxX) / Ptx * P1[0];
                    HTMLLine("Pressure About XX", P1, P2);

                    BendingMomentReqd = "=" + Math.Round(Qminn, 2) + "+ ((" + Math.Round(QmaxX, 2) + "-" + Math.Round(Qminn, 2) + ")*(" + Math.Round(Ly, 2) + "/2.0 +" + Math.Round(Dy, 2) + "/ 2.0)/" + Math.Round(Ly, 2) + ")";
                    WriteHTMLRow("Pressure on extreme right  along column face", BendingMomentReqd, "q2", Convert.ToString(Math.Round(q2, 3)), "kN/m&sup2;", "Qminn + ((QmaxX - Qminn) * (Ly / 2 + Dy / 2)) / Ly");
                }
            }
            catch (Exception exe)
            {
                throw exe;
            }
        }
        /// <summary>
        /// Same interpolation across Lx: q3 between QmaxX and QmaxXY, and q4 between Qminn and
        /// QmaxY. The face lines are drawn horizontally on the "Pressure About YY" canvas, whose
        /// profile runs from PtminX at y = 0 to PtMaxY at y = Pty.
        /// </summary>
        protected internal static void PressureDiagramYY(double Lx, double Ly, double Dx, double Dy, double PSF, double DSF, double QmaxXY, double QmaxX, double QmaxY, double Qminn, ref double q3, ref double q4, bool IsWrite)
        {
            try
            {
                double[] P1 = new double[2];
                double[] P2 = new double[2];
                double[] P3 = new double[2];
                double[] P4 = new double[2];
                double[] P5 = new double[2];
                string PressureXXCN;
                double PtminX = 0;
                double Pty = 0;
                double PtMaxY = 0;
                PressureXXCN = "Pressure About YY";
                PtminX = Qminn * PSF;
                Pty = Ly * DSF;
                PtMaxY = QmaxY * PSF;
                P5[0] = 0;
                P5[1] = 0;
                P1[0] = 0;
                P1[1] = 0;
                P2[0] = PtminX;
                P2[1] = 0;
                P3[0] = PtMaxY;
                P3[1] = Pty;
                P4[0] = 0;
                P4[1] = Pty;
                P1[0] = 0;
                P1[1] = Pty / 2 - Dy / 2 * DSF;
                P2[0] = PtminX + (PtMaxY - PtminX) / Pty * P1[1];
                P2[1] = P1[1];
                q3 = Math.Round(QmaxX + (QmaxXY - QmaxX) * (Lx / 2 + Dx / 2) / Lx, 2);
                q4 = Math.Round(Qminn + (QmaxY - Qminn) * (Lx / 2 + Dx / 2) / Lx, 2);
                if (IsWrite)
                {
                    HTMLLine(PressureXXCN, P1, P2);

                    string BendingMomentReqd = "=" + Math.Round(QmaxX, 2) + "+ ((" + Math.Round(QmaxXY, 2) + "-" + Math.Round(QmaxX, 2) + ")*(" + Math.Round(Lx, 2) + "/2.0 +" + Math.Round(Dx, 2) + "/2.0)/" + Math.Round(Lx, 2) + ")";
                    WriteHTMLRow("Pressure on extreme bottom  along column face", BendingMomentReqd, "q3", Convert.ToString(Math.Round(q3, 3)), "kN/m&sup2;", "QmaxX + ((QmaxXY - QmaxX) * (Lx / 2 + Dx / 2)) / Lx");
                    P1[0] = 0;
                    P1[1] = Pty / 2 + Dy / 2 * DSF;
                    P2[0] = PtminX + (PtMaxY - PtminX) / Pty * P1[1];
                    P2[1] = P1[1];
                    HTMLLine(PressureXXCN, P1, P2);

                    BendingMomentReqd = "=" + Math.Round(Qminn, 2) + "+ ((" + Math.Round(QmaxY, 2) + "-" + Math.Round(Qminn, 2) + ")*(" + Math.Round(Lx) + "/2 +" + Math.Round(Dx) + "/ 2)/" + Math.Round(Lx, 2) + ")";
                    WriteHTMLRow("Pressure on extreme top along column face", BendingMomentReqd, "q4", Convert.ToString(Math.Round(q4, 3)), "kN/m&sup2;", "Qminn + ((QmaxY - Qminn) * (Lx / 2 + Dx / 2)) / Lx");
                }
            }
            catch (Exception exe)
            {
                throw exe;
            }
        }
        /// <summary>
        /// Draws the footing section and writes the bar rows. DSF is reset to 60 whatever the
        /// caller passes, so a 2 m footing is 120 px wide, with 50 px of canvas margin added for
        /// the labels. The base, Dg deep, sits on the bottom of the canvas; each of the Steps
        /// blocks above it is StepH tall and 2*StepO narrower than the one below, and a block of
        /// width Dx on top stands for the column.
        /// </summary>
        protected internal static void FootingFinalDrawing(double DSF, double Lx, double Ly, double Dx, double Dy, double D, double Dg, double StepH, double StepO, int Steps, double Cover, double X_bar, double Y_bar, double X_Sp, double Y_sp)
        {
            try
            {
                string FP = "Footing Rebar";
                DSF = 60;
                double[] p = new double[2];
                double tX_bar;
                int i;
                double tY_sp;
                int No;

                FP = "Footing Rebar";
                i = 0;
                HTMLConvas(FP, DSF * Lx + 50, DSF * Ly, "", "", "", "Steps: " + Steps + "; Step Offset: " + StepO);
                HTMLText(FP, DSF * Lx / 2, DSF * Ly + 12, "Lx=" + Lx, "#ff0000", "white");
                HTMLText(FP, DSF * (Lx - StepO) + 2, DSF * (Ly - Dg) - 10, "StH=" + Convert.ToString(StepH), "#ff0000", "white");
                HTMLText(FP, DSF * Lx + 2, DSF * Ly - 10, "Dg=" + Convert.ToString(Dg), "#ff0000", "white");
                FootingElevationsFromCentrePoint(FP, Lx / 2, Ly, Lx, Dg, DSF);

                for (i = 0; i < Steps; i++)
                {
                    FootingElevationsFromCentrePoint(FP, Lx / 2, Ly - Dg - i * StepH, Lx - (i + 1) * 2 * StepO, StepH, DSF);
                }
                // After the loop i equals Steps, so the column block starts at Ly - Dg -
                // Steps*StepH, the top of the last step.
                FootingElevationsFromCentrePoint(FP, Lx / 2, Ly - Dg - i * StepH, Dx, 10, DSF);
                // Bottom bar line across the width inside the cover, drawn DSF * X_bar wide so it
                // shows the scaled bar diameter.
                HTMLLineOrds(FP, DSF * Cover, DSF * (Ly - Cover), DSF * (Lx - Cover), DSF * (Ly - Cover), 1, "#ff0000", DSF * X_bar, "5,0");
                tX_bar = DSF * Y_bar / 2;
                // 'We need no of bars present in Footing sizes then laying bars
                No = Convert.ToInt32(Math.Round(Lx / (Y_sp / 1000), 0));
                // The spacing is recomputed so that No gaps fill Lx - 2*Cover. For example, Lx 2,
                // Y_sp 150 mm and Cover 0.05 give No = round(13.33) = 13 and a spacing of 1.9/13 =
                // 0.146 m; 14 bar circles are drawn, i from 0 to 13.
                tY_sp = No;
                Y_sp = ((Lx - 2 * Cover)) / tY_sp;
                for (i = 0; i <= Convert.ToInt32(tY_sp); i++)
                {
                    p[0] = DSF * Cover + i * Y_sp * DSF;
                    p[1] = DSF * (Ly - Cover - X_bar - Y_bar / 2);
                    HTMLArc(FP, p, tX_bar, 0, 8 * Math.Atan(1), true, 1, true, "#ff0000");
                }
                WriteHTMLHeaderRow("Rebars on both directions", "blue");
                WriteHTMLRow("Bars along XX Direction", "#" + (X_bar * 1000) + " mm @" + Math.Round(X_Sp, 0), "", "", "", "");
                // Reports the recomputed spacing in mm, rounded to tens: 146.2/10 = 14.6 rounds to
                // 15 and is shown as 150.
                WriteHTMLRow("Bars along YY Direction", "#" + (Y_bar * 1000) + " mm @" + Math.Round(Y_sp * 1000 / 10, 0) * 10, "", "", "", "");
            }
            catch (Exception exe)
            {
                throw exe;
            }
        }
        #endregion
        #region - Rebaring Methods -
        /// <summary>
        /// Limiting tension steel percentage, from setting the stress-block force k1 fck xu b equal
        /// to the yield force Ast fy/gs and expressing Ast as a percentage of b d. With fck 20, fy
        /// 415, gs 1.15, xu 0.479d and k1 0.36: 0.36*20*0.479/360.87*100 = 0.96%.
        /// </summary>
        protected internal static double PtLimit(double fy, double gs, double Es, double fck, double gc, double b, double d, double xu, double x1, double k1)
        {
            double ptLim = k1 * fck * xu * b / (fy / gs) / (b * d) * 100;
            return ptLim;
        }
        /// <summary>
        /// True when pt is greater than MinRF in the first SlabSpec row of the rebar options;
        /// Rows[0] throws if that table is empty.
        /// </summary>
        protected internal static bool PtMaxCheck(double pt)
        {
            bool isPtMaximum;
            MelnoNix.DBOptions.SlabSpecRow rowPtMax = (MelnoNix.DBOptions.SlabSpecRow)ProESTMDI.ME.dsReBarOptions.SlabSpec.Rows[0];
            if (pt > rowPtMax.MinRF)
            {
                isPtMaximum = true;
            }
            else
            {
                isPtMaximum = false;
            }
            return isPtMaximum;
        }
        /// <summary>
        /// Steel percentage of b d; for example, 1200 mm² in 230 by 300 is 1.739%. With double
        /// division, zero b or d yields infinity or NaN instead of an exception.
        /// </summary>
        protected internal static double PeeTee(double Ast, double b, double d)
        {
            double pt = Ast / b / d * 100;
            return pt;
        }
        /// <summary>
        /// Moment capacity of a fixed test section (Ast 1200 mm², b 230, d 300), using the grades
        /// and safety factors from the first General options row; the result is reported only
        /// through message boxes. The ratio is raised to ptMin if it is lower, then compared with
        /// PtLimit: at or below the limit the steel moment is shown, above it the concrete moment.
        /// With fck 20 and fy 415, 1.739% exceeds 0.96%, so the over-reinforced branch runs.
        /// </summary>
        protected internal static void CalculateMuForGivenSteelArea(bool IsWrite)
        {
            double gs, d, gc, b, Ast, fy, Es, fck, emMuc, emmuSt, xu, xu1, k1, k2Emmu, pT;
            emMuc = 0;
            emmuSt = 0;
            pT = 0;
            xu = 0;
            xu1 = 0;
            k1 = 0;
            {

                MelnoNix.DBOptions.SlabSpecRow rowSlab = (MelnoNix.DBOptions.SlabSpecRow)(ProESTMDI.ME.dsReBarOptions.SlabSpec.Rows[0]);
                MelnoNix.DBOptions.GeneralRow RowGeneral = (MelnoNix.DBOptions.GeneralRow)(ProESTMDI.ME.dsReBarOptions.General.Rows[0]);

                fy = RowGeneral.GrdSteel;
                gs = RowGeneral.MSFS;
                Es = RowGeneral.YM;
                fck = RowGeneral.GrdConc;
                gc = RowGeneral.MSFC;

                Ast = 1200;
                b = 230;
                d = 300;

                // KayTwo has to run first because it fills xu, xu1 and k1, which PtLimit and both
                // moment calls read.
                k2Emmu = KayTwo(fy, gs, Es, fck, gc, b, d, ref xu, ref xu1, ref k1, IsWrite);
                pT = PeeTee(Ast, b, d);
                if (pT < ptMin(fy, b, d))
                {
                    pT = ptMin(fy, b, d);
                }
                if (pT <= PtLimit(fy, gs, Es, fck, gc, b, d, xu, xu1, k1))
                {
                    {
                        PEWizard.iMsgBox("The section is under reinforced");
                        // The steel moment is in N-mm, so it is divided by 10⁶ to give kN-m before
                        // rounding.
                        emmuSt = Math.Round(EmmuSteel(fy, gs, Es, fck, gc, b, d, pT, k1, k2Emmu) / System.Math.Pow(10, 6), 0);
                        PEWizard.iMsgBox("Mus= " + emmuSt + " KN-m");
                    }
                }
                else
                {
                    PEWizard.iMsgBox("The section is over reinforced");
                    // EmmuConcrete already returns kN-m, so the concrete moment is only rounded
                    // here.
                    emMuc = Math.Round(EmmuConcrete(fck, b, d, xu, ref k1, k2Emmu, IsWrite), 0);
                    PEWizard.iMsgBox("Muc= " + emMuc + " KN-m");
                }
            }
        }
        /// <summary>
        /// Strain at the compression steel, 0.0035*(1 - dc/(d/2)); for example, d 450 and dc 50
        /// give 0.0035*0.778 = 0.00272. It is compared with fy/gs/Es + 0.002 (0.0038 for fy 415), a
        /// message box appears when it is lower, and the strain is returned either way.
        /// </summary>
        protected internal static double StrainAtLevelOfCompressionSteel(double fy, double gs, double Es, double d, double dc, double x)
        {
            double emu, esc;
            emu = fy / gs / Es + 0.002;
            esc = 0.0035 * (1 - (dc / (d / 2)));
            //check for yield stress at max strain
            if (esc < emu)
            {
                PEWizard.iMsgBox("The compression Steel does not reach the yield point");
            }
            return esc;
        }
        protected internal static double StressPercentageWrtStrain(double fy, double gs, double Es, double d, double dc, double x, double esc)
        {
            double[,] fit = new double[6, 3];
            double stressOnSteel = 0; //fit out
            fit[0, 0] = 80;
            fit[0, 1] = 0.00144;
            fit[0, 2] = 0.00174;
            fit[1, 0] = 85;
            fit[1, 1] = 0.00163;
            fit[1, 2] = 0.00195;
            fit[2, 0] = 90;
            fit[2, 1] = 0.00192;
            fit[2, 2] = 0.00226;
            fit[3, 0] = 95;
            fit[3, 1] = 0.00241;
            fit[3, 2] = 0.00277;
            fit[4, 0] = 97;
            fit[4, 1] = 0.00276;
            fit[4, 2] = 0.00322;
            fit[5, 0] = 100;
            fit[5, 1] = 0.0038;
            fit[5, 2] = 0.00417;
            // For example, fy 415 and esc 0.0018: the segment from 80 to 85 (0.00144 to 0.00163)
            // gives 89.47, but 0.0018 lies beyond 0.00163, so the next segment (85 to 90) gives 85
            // + 0.00017/0.000058 = 87.93, where the loop stops. A strain at or below the first
            // tabulated strain returns 80 unchanged.
            double slope;
            int i, ind;
            if (fy == 415)
            {
                ind = 1;
            }
            else
            {
                ind = 2;
            }
            for (i = 0; (i < 6); ++i)
            {
                if (i > 0)
                {
                    slope = (fit[i, ind] - fit[(i - 1), ind]) / (fit[i, 0] - fit[(i - 1), 0]);
                    // The loop stops at the first segment whose upper strain reaches esc and
                    // interpolates linearly in it; beyond the last point the last segment is
                    // extrapolated. Column 1 is used for fy = 415 and column 2 for any other grade.
                    stressOnSteel = fit[(i - 1), 0] + ((esc - fit[(i - 1), ind]) / slope);
                    if (esc <= fit[i, ind])
                    {
                        break;
                    }
                }
                else
                {
                    stressOnSteel = fit[0, 0];
                    if (esc <= fit[0, ind])
                    {
                        break;
                    }
                }
            }
            return stressOnSteel;
        }
        /// <summary>
        /// Force in the concrete block, in N when fck is in N/mm² and x and b are in mm.
        /// </summary>
        protected internal static double CompressionOnStressBlock(double fck, double x, double b, double k1)
        {
            double comp = k1 * fck * x * b;
            return comp;
        }
        protected internal static double TensionInSteel(double Ast, double fy, double gs)
        {
            //IS 456 cl 38.1
            double tT = Ast * (fy) / gs;
            return tT;
        }
        /// <summary>
        /// ssc is read as a percentage of fy, so the force is Asc (ssc/100) fy/gs; for example, Asc
        /// 400 and ssc 87.93 with fy 415 and gs 1.15 give 400*0.8793*360.87 = 126,925 N.
        /// </summary>
        protected internal static double CompressionInSteel(double Asc, double ssc, double fy, double gs)
        {
            double cP = Asc * (fy) * ssc / 100 / gs;
            return cP;
        }
        /// <summary>
        /// Moment capacity of a section with compression steel Asc and tension steel Ast. If the
        /// compressive forces (steel plus concrete block) are less than the full steel tension, the
        /// moment comes from those two forces about the tension steel. Otherwise it is the limiting
        /// steel moment plus the extra steel Astp acting at lever arm d - dc.
        /// </summary>
        protected internal static double EmmuForGivenSteelAreaDoublyReinforced(double fy, double Es, double fck,
     double gs, double gc, double b, double d, double xu, double x1, double k1, double k2, double dc, double Asc, double Ast, bool IsWrite)
        {
            double esc, ssc, comp, emmu, teT;
            double mmRes, pt, Astp, cP, AstStore;
            emmu = 0;
            esc = 0;
            comp = 0;
            mmRes = 0;
            pt = 0;
            Astp = 0;
            AstStore = 0;
            // PtLimit reads the incoming xu, x1 and k1 before XuMax and KayTwo refresh them, so
            // the caller must pass values already computed for this section.
            pt = PtLimit(fy, gs, Es, fck, gc, b, d, xu, x1, k1);
            // Astp is the tension steel beyond the limiting ratio; for example, Ast 1200 against
            // 0.96% of 230*450 = 993.6 leaves 206.4 mm².
            Astp = Ast - (pt * b * d / 100);
            xu = XuMax(fy, gs, Es, d, IsWrite);
            k2 = KayTwo(fy, gs, Es, fck, gc, b, d, ref xu, ref x1, ref k1, IsWrite);
            esc = StrainAtLevelOfCompressionSteel(fy, gs, Es, d, dc, xu);
            ssc = StressPercentageWrtStrain(fy, gs, Es, d, dc, xu, esc);
            cP = CompressionInSteel(Asc, ssc, fy, gs);
            comp = CompressionOnStressBlock(fck, xu, b, k1);
            teT = TensionInSteel(Ast, fy, gs);
            if ((cP + comp) < teT)
            {
                mmRes = cP * (d - dc) + (comp) * (d - k2 * xu);
            }
            else
            {
                mmRes = EmmuSteel(fy, gs, Es, fck, gc, b, d, pt, k1, k2) + (Astp * (fy / gs) * (d - dc));
            }
            return mmRes;
        }
        /// <summary>
        /// Raises the ratio from Ast to ptMin if it is smaller and compares it with PtLimit. It
        /// returns kN-m: the steel moment divided by 10⁶ and rounded to a whole number when
        /// under-reinforced, otherwise EmmuConcrete's result, which is already in kN-m. Both
        /// branches show a message box. The pt argument is replaced by the value computed from Ast.
        /// </summary>
        protected internal static double EmmuForGivenSteelAreaUnderReinforced(double fy, double Es, double fck,
       double gs, double gc, double b, double d, double x, double x1, double k1, double k2, double pt, double Ast, bool IsWrite)
        {
            double emmu2, emmu1, emmu;
            emmu = 0;
            emmu1 = 0;
            emmu2 = 0;
            k2 = KayTwo(fy, gs, Es, fck, gc, b, d, ref x, ref x1, ref k1, IsWrite);
            pt = PeeTee(Ast, b, d);
            if (pt < ptMin(fy, b, d))
            {
                pt = ptMin(fy, b, d);
            }
            if (pt <= PtLimit(fy, gs, Es, fck, gc, b, d, x, x1, k1))
            {
                PEWizard.wMsgBox("The section is under reinforced");
                emmu1 = Math.Round(EmmuSteel(fy, gs, Es, fck, gc, b, d, pt, k1, k2) / System.Math.Pow(10, 6), 0);
                emmu = emmu1;
            }
            else
            {
                PEWizard.wMsgBox("The section is over reinforced");
                emmu2 = Math.Round(EmmuConcrete(fck, b, d, x, ref k1, k2, IsWrite), 0);
                emmu = emmu2;
            }
            return emmu;
        }
        /// <summary>
        /// Tension steel per metre width of slab for a moment Mug in kN-m, using b = 1000 mm and d
        /// = D. A Mug of 0 returns 0 before any options are read. Starting at ptMin, the ratio
        /// rises by 0.02 until the steel moment reaches Mug or the ratio passes 4, and the area is
        /// ptMinTmp*1000*d/100 in mm² per metre; for example, a final ratio of 0.3 with d 120 gives
        /// 360 mm².
        /// </summary>
        protected internal static double SteelAreaForGivenEmmuSinglyReinforcedSlabs(double Mug, double Thickness, double D, bool IsWrite)
        {
            double tempAst;
            if (Mug == 0)
            {
                tempAst = 0;
            }
            else
            {
                double d, b, k1, ptMinTmp, k2Emmu, emmuSt, xu, xu1, gs, gc, fck, fy, Es;
                d = 0;
                b = 0;
                k1 = 0;
                ptMinTmp = 0;
                k2Emmu = 0;
                emmuSt = 0;
                xu = 0;
                xu1 = 0;
                MelnoNix.DBOptions.GeneralRow RowGeneral = (MelnoNix.DBOptions.GeneralRow)ProESTMDI.ME.dsReBarOptions.General.Rows[0];
                MelnoNix.DBOptions.SlabSpecRow rowSlab = (MelnoNix.DBOptions.SlabSpecRow)ProESTMDI.ME.dsReBarOptions.SlabSpec.Rows[0];
                // Mug is converted to N-mm here because EmmuSteel returns N-mm.
                Mug = Mug * Math.Pow(10, 6);
                fy = RowGeneral.GrdSteel;
                Es = RowGeneral.YM;
                fck = RowGeneral.GrdConc;
                gs = RowGeneral.MSFS;
                gc = RowGeneral.MSFC;
                d = D;
                b = 1000;
                ptMinTmp = ptMin(fy, b, d);
                k2Emmu = KayTwo(fy, gs, Es, fck, gc, b, d, ref xu, ref xu1, ref k1, IsWrite);
                do
                {
                    emmuSt = EmmuSteel(fy, gs, Es, fck, gc, b, d, ptMinTmp, k1, k2Emmu);
                    // A zero moment, for instance from d = 0, returns 0 immediately rather than
                    // letting the loop climb to the 4 percent cap.
                    if (emmuSt == 0)
                    {
                        tempAst = 0;
                        return tempAst;
                    }
                    ptMinTmp = ptMinTmp + 0.02;
                    if (ptMinTmp > 4)
                    {
                        break;
                    }
                }
                while (!(emmuSt >= Mug));
                tempAst = ptMinTmp * b * d / 100;
            }
            return tempAst;
        }
        /// <summary>
        /// Writes the parameters block: a bold heading, then eight rows for gf, gs, gc, Es, Ec,
        /// fck, fy and Wc with their clause references. It writes no calculation.
        /// </summary>
        protected internal static void DesignParameters(double gf, double gs, double gc, double Es, double Ec, double fck, double fy, double Wc)
        {

            try
            {
                WriteHTMLHeaderBoldRow("DESIGN PARAMETERS", "blue");
                WriteHTMLRow("Partial Safety Factor for Loads", "Limit State of Collapse (DL+LL)", "gl", Convert.ToString(gf), "Constant    ", "Cl.36.4.1 of IS 456-2000");
                WriteHTMLRow("Partial Safety Factor for Steel", "", "gs", Convert.ToString(gs), "Constant   ", "Cl.36.4.1 of IS 456-2000");
                WriteHTMLRow("Partial Safety Factor for Concrete", "", "gc", Convert.ToString(gc), "Constant    ", "Cl.36.4.1 of IS 456-2000");
                WriteHTMLRow("Elasticity of Steel", "", "Es", Convert.ToString(Es), "N/mm&sup2;     ", "Cl 5.6.3 of IS 456-2000");
                WriteHTMLRow("Elasticity of Concrete", "", "Ec", Convert.ToString(Ec), "N/mm&sup2;      ", "Cl 6.2.3.1 of IS 456-2000");
                WriteHTMLRow("Concrete", "", "fck", Convert.ToString(fck), "N/mm&sup2;      ", "");
                WriteHTMLRow("Steel", "", "fy", Convert.ToString(fy), "N/mm&sup2;       ", "");
                WriteHTMLRow("Concrete Weight", "", "wc", Convert.ToString(Wc), " kN/Cum        ", "");
            }
            catch (Exception)
            {
                throw;
            }
        }
        /// <summary>
        /// Writes a caption row, finds Ast for Mu by the trial search in
        /// SteelAreaForGivenEmmuSinglyReinforced (Mu is given in kN-m and multiplied by 10⁶ to
        /// N-mm), and converts Ast to a bar spacing rounded to the nearest 50 mm.
        /// </summary>
        protected internal static void CalculateSteel(string Caption, double Mu, double fy, double gs, double Es, double fck, double gc, double B, double D, double ptMin, double barDia, bool IsWrite)
        {
            {
                double Ast, Space;
                HTMLHeader1Row(Caption);
                Ast = Math.Round(SteelAreaForGivenEmmuSinglyReinforced(ptMin, Mu * Math.Pow(10, 6), fy, gs, Es, fck, gc, B, D, IsWrite), 2);

                // Atan(1)*dia² is the bar area pi*dia²/4, so the spacing is B divided by the
                // number of bars. For example, B 1000, Ast 500 and dia 10 give 78.54 mm² per bar,
                // 6.37 bars and 157 mm, which rounds to 150.
                Space = Math.Round(B / (Ast / (Math.Atan(1) * Math.Pow(barDia, 2))) / 50, 0) * 50;
                WriteHTMLRow("Bar Spacing", "Provide #" + barDia + "@" + Space, "Spacing", Space.ToString(), "mm", "Round(B / (Ast / (Atan(1) * Pow(BarDia, 2))) / 50, 0) * 50");
            }
        }
        /// <summary>
        /// Concrete moment k1 fck xu B (D - k2 xu) divided by 10⁶, giving kN-m for inputs in N/mm²
        /// and mm; the earlier example of 128.6e6 N-mm comes out as 128.6.
        /// </summary>
        protected internal static double EmmuConcrete(double fck, double B, double D, double xu, ref double k1, double k2, bool IsWrite)
        {
            double emmuConcrete;
            string CalString;
            try
            {
                emmuConcrete = 0;
                emmuConcrete = k1 * fck * xu * B * (D - k2 * xu) / System.Math.Pow(10, 6);
                if (IsWrite)
                {
                    CalString = "=" + Math.Round(k1, 2) + "*" + fck + "*" + Math.Round(xu, 2) + "*" + B + "*(" + Math.Round(D, 2) + "-(" + Math.Round(k2, 2) + "*" + Math.Round(xu, 2) + "))";
                    WriteHTMLRow("Moment of Resistance by Concrete Section", CalString, "MRc", Convert.ToString(Math.Round(emmuConcrete, 2)), "N-mm ", "k1 * fck * xu * B * (D - (k2 * xu)) / 10&sup6;");
                }
            }
            catch (Exception exe)
            {
                throw exe;
            }
            return emmuConcrete;
        }
        /// <summary>
        /// Same steel moment as usEmmuSteel, in N-mm, made positive with Abs. For the earlier
        /// numbers the bracket stays positive up to about pt 4.8%, which is above the 4 percent cap
        /// of the searches.
        /// </summary>
        protected internal static double EmmuSteel(double fy, double gs, double Es, double fck, double gc, double b, double d, double pt, double k1, double k2)
        {
            double emmusteel;
            try
            {
                emmusteel = System.Math.Abs(b * (Math.Pow(d, 2) * ((fy / gs) * (pt / 100) * (1 - k2 * (fy / gs) / (k1 * fck) * (pt / 100)))));
            }
            catch (Exception exe)
            {
                throw exe;
            }
            return emmusteel;
        }
        /// <summary>
        /// Trial search for tension steel. k2 is rounded to 3 decimals and k1 to 2 and both are
        /// fixed once; pT then rises from ptMin in steps of 0.02 until EmmuSteel exceeds MuNmm, or
        /// passes 4 with a warning box. For example, b 230, d 450, fy 415, fck 20 and MuNmm 100e6
        /// start at 0.2048 and stop at 0.7048, giving 729.5 mm².
        /// </summary>
        protected internal static double SteelAreaForGivenEmmuSinglyReinforced(double ptMin, double MuNmm, double fy, double gs, double Es, double fck, double gc, double B, double D, bool IsWrite)
        {
            double d1, k2Emmu, xu, xu1, k1, emmuSt, pT, ast;
            try
            {
                double tp;
                double ppt;
                ast = 0;
                d1 = 0;
                k2Emmu = 0;
                xu = 0;
                xu1 = 0;
                k1 = 0;
                emmuSt = 0;
                pT = 0;
                tp = 0;
                ppt = 0;
                pT = ptMin;
                k2Emmu = Math.Round(KayTwo(fy, gs, Es, fck, gc, B, D, ref xu, ref xu1, ref k1, IsWrite), 3);
                // The loop also ends when the moment equals MuNmm exactly, because its condition
                // is a strict less-than.
                while (emmuSt < MuNmm)
                {
                    emmuSt = EmmuSteel(fy, gs, Es, fck, gc, B, D, pT, Math.Round(k1, 2), k2Emmu);
                    tp = emmuSt - MuNmm;
                    if (emmuSt > MuNmm)
                    {
                        break;
                    }
                    else
                    {
                        pT = pT + 0.02;
                    }
                    if (pT > 4)
                    {
                        PEWizard.wMsgBox("The Section can not be designed since maximimum allowable steel exceeds or depth is too small to pass design");
                        break;
                    }
                    ppt = pT;
                }
                // ast is set once the loop stops, so it holds the area for the ratio reached then,
                // ptMin included.
                ast = pT * B * D / 100;
                if (IsWrite)
                {
                    // The exact comparison holds only when the first trial succeeded, since pT is
                    // then never increased.
                    if (pT == ptMin)
                    {
                        WriteHTMLRow("Reqd Steel Percentage %", "=" + Math.Round(pT, 3), "pt", Convert.ToString(Math.Round(pT, 3)), "%", "ptMin = " + Convert.ToString(Math.Round(ptMin, 3)) + " produces higher Moment of Resistance than " + Convert.ToString(Math.Round(MuNmm / Math.Pow(10, 3), 3)));
                        WriteHTMLRow("MR Produced > than Factored Moment", "= " + B + "*(" + D + " ^ 2) * ((" + fy + "/" + gs + " ) * (" + Math.Round(pT, 3) + "/" + 100 + " ) * (" + 1 + "-(" + Math.Round(k2Emmu, 3) + " * (" + fy + "/" + gs + ") / (" + Math.Round(k1, 3) + "*" + fck + ") * (" + Math.Round(pT, 3) + "/" + 100 + "))))/10 ^ 6", "MRs", Convert.ToString(Math.Round(emmuSt / System.Math.Pow(10, 6), 2)), "kN-m", "B * (D&sup2;) * ((fy / gs) * (pt / 100) * (1 - (k2 * (fy / gs) / (k1 * fck) * (pt / 100))))");
                    }
                    else
                    {
                        WriteHTMLRow("Reqd Steel Percentage %", "=" + Math.Round(pT, 3), "pt", Convert.ToString(Math.Round(pT, 3)), "%", "By trials; pt = " + Convert.ToString(Math.Round(pT, 3) - 0.02) + " produces lower Moment of Resistance than " + Convert.ToString(Math.Round(MuNmm / Math.Pow(10, 6), 3)));
                        WriteHTMLRow("Moment of Resistance", "= (" + B + "*(" + D + " ^ 2) * ((" + fy + "/" + gs + ") * (" + Math.Round(pT, 3) + "/" + 100.0 + ") * (" + 1 + "-(" + Math.Round(k2Emmu, 3) + "*" + fy + ") / " + gs + ") / (" + Math.Round(k1, 3) + "*" + fck + ") * (" + Math.Round(pT, 3) + "/" + 100.0 + ")))/10 ^ 6", "MR", Convert.ToString(Math.Round(emmuSt / System.Math.Pow(10, 6), 2)), "kN-m;", "(B * (D&sup2;) * ((fy / gs) * (pt / 100) * (1 - (k2 * (fy / gs) / (k1 * fck) * (pt / 100)))/10<sup>6</sup>");
                        WriteHTMLRow("Steel Required", "=(" + Math.Round(pT, 2) + "*" + B + "*" + D + ") / " + 100, "Ast", Convert.ToString(Math.Round(ast, 3)), "mm&sup2;", "Ast = (pt * B * D) / 100");
                    }
                }
            }
            catch (Exception exe)
            {
                throw exe;
            }
            return ast;
        }
        /// <summary>
        /// Returns the array {Asc, limiting tension steel area pbalance*b*d/100 in mm², emmu2}.
        /// When the EmmuConcrete moment (in kN-m) is below Mug, a box reports a doubly reinforced
        /// design and emmu2 = (Mug - concrete moment) / ((fy/gs)(d - dc)); otherwise emmu2 stays 0,
        /// and so does Asc.
        /// </summary>
        protected internal static double[] SteelAreaForGivenEmmuDoublyReinforced(double Mug, double fy, double Es, double fck,
     double gs, double gc, double b, double d, double xu, double x1, double k1, double k2, double dc, double Asc, double Ast, bool IsWrite)
        {
            double esc, ssc, emmu2, k2r, emmu1, emmuConcrete, comp, pres2;
            double pexcess, pbalance, pt, mug1, pc, AstP, estep;
            esc = 0;
            emmu2 = 0;
            k2r = 0;
            emmu1 = 0;
            emmuConcrete = 0;
            pexcess = 0;
            pbalance = 0;
            pt = 0;
            mug1 = 0;
            pc = 0;
            AstP = 0;
            estep = 0;
            esc = StrainAtLevelOfCompressionSteel(fy, gs, Es, d, dc, xu);
            // Stress at corner;
            ssc = StressPercentageWrtStrain(fy, gs, Es, d, dc, xu, esc);
            estep = 0.002;
            k2 = KayTwo(fy, gs, Es, fck, gc, b, d, ref xu, ref x1, ref k1, IsWrite);
            emmuConcrete = EmmuConcrete(fck, b, d, xu, ref k1, k2, IsWrite);
            pbalance = PtLimit(fy, gs, Es, fck, gc, b, d, xu, x1, k1);
            pexcess = (pbalance * b * d / 100);
            if (emmuConcrete < Mug)
            {
                PEWizard.iMsgBox("The beams needs to be designed as doubly reinforced");
                emmu2 = (Mug - emmuConcrete) / ((fy / gs) * (d - dc));
            }
            // The fy factors cancel, so Asc = emmu2*100/ssc; with ssc 87.93 that is 1.137 times
            // emmu2.
            Asc = emmu2 * fy / ((ssc / 100) * fy);
            double[] Ast1 = { Asc, pexcess, emmu2 };
            return Ast1;

        }

        /// <summary>
        /// Writing form of usKay: k = concrete moment*10⁶/(fck B D²), which undoes EmmuConcrete's
        /// division and is rounded to 3 decimals; it gives 0.138 for fy 415 and gc 1.5.
        /// </summary>
        protected internal static double Kay(double fy, double gs, double Ec, double Es, double fck, double gc, double B, double D, bool IsWrite)
        {
            double k, X, X1, k1, k2, emmuConcrete;
            string CalString;
            try
            {
                X = 0;
                X1 = 0;
                k1 = 0;
                k = 0;
                emmuConcrete = 0;
                k2 = KayTwo(fy, gs, Es, fck, gc, B, D, ref X, ref X1, ref k1, IsWrite);
                emmuConcrete = EmmuConcrete(fck, B, D, X, ref k1, k2, IsWrite);
                k = Math.Round(emmuConcrete * System.Math.Pow(10, 6) / (fck * B * Math.Pow(D, 2)), 3);
                if (IsWrite)
                {
                    CalString = "=" + Math.Round(emmuConcrete, 3).ToString() + "/(" + fck + "*" + B + "*" + Math.Pow(D, 2) + ")";
                    WriteHTMLRow("Coefficient of Moment of Resistance ", CalString, "k", Convert.ToString(k), "Constant", "0.138 for fe 415 (= Mu/ fck * B * D&sup2;)");
                }
            }
            catch (Exception exe)
            {
                throw exe;
            }
            return k;
        }
        /// <summary>
        /// Sets x to XuMax rounded to 3 decimals and x1 to 0.571x rounded to 2 decimals, and
        /// returns k1 rounded to 2 decimals; with IsWrite it writes both as rows.
        /// </summary>
        protected internal static double KayOne(double fy, double gs, double Es, double fck, double gc, double B, double D, ref double x, out double x1, bool IsWrite)
        {
            //Effective Stess Block area compression
            double k1;
            string CalString, strESignal;
            try
            {
                k1 = 0;
                CalString = null;
                x = Math.Round(XuMax(fy, gs, Es, D, IsWrite), 3);
                x1 = Math.Round(0.002 * x / 0.0035, 2);
                k1 = Math.Round((2.0 / 3 / gc * fck * x * B - 2.0 / 3 / gc * fck * x1 / 3 * B) / fck / x / B, 2);
                if (IsWrite)
                {
                    CalString = "=(((" + 2 + "/" + 3 + "/" + gc + ")*" + fck + "*" + Math.Round(x, 2) + "*" + B + ")-((" + 2 + "/" + 3 + "/" + gc + ")*" + fck + "*" + x1 + "/" + 3 + "*" + B + "))/" + fck + "/" + Math.Round(x, 2) + "/" + B;
                    strESignal = "=0.002*" + Math.Round(x, 2) + "/ 0.0035";
                    WriteHTMLRow("Parabolic Depth from Origin/Neutral Axis", strESignal, "X1", Convert.ToString(x1), "mm", "0.002 * Xu / 0.0035");
                    WriteHTMLRow("Total area Constant of the Stress Block", CalString, "k1", Convert.ToString(k1), "Constant", "0.364 * fck * x * b ; This can be taken as 0.36 for all Practical Purposes -cl 37.1 of IS 456-2000 {(((2 / 3 / gc) * fck * X * B) - ((2 / 3 / gc) * fck * X1 / 3 * B))}");
                }
            }
            catch (Exception)
            {
                throw;
            }
            return k1;
        }
        /// <summary>
        /// Calls KayOne first, so x, x1 and k1 are refreshed through ref on every call. k2 is
        /// returned unrounded (0.4163 for gc 1.5 and k1 0.36), while the row shows 3 decimals;
        /// SteelAreaForGivenEmmuSinglyReinforced rounds it itself.
        /// </summary>
        protected internal static double KayTwo(double fy, double gs, double Es, double fck, double gc, double B, double D, ref double x, ref double x1, ref double k1, bool IsWrite)
        {
            //Stress CG Quotent
            double k2;
            string CalString;

            try
            {
                k2 = 0;
                CalString = null;
                k1 = KayOne(fy, gs, Es, fck, gc, B, D, ref x, out x1, IsWrite);
                k2 = (x - (2.0 / 3 / gc * fck * x * B * (x / 2) - 2.0 / 3 / gc * fck * B * Math.Pow(x1, 2) / 12) / (k1 * fck * x * B)) / x;
                if (IsWrite)
                {
                    CalString = "=(" + Math.Round(x, 2) + " - (((" + 2 + "/" + 3 + "/" + gc + ") * " + fck + "*" + Math.Round(x, 2) + "*" + B + "*(" + Math.Round(x, 2) + "/" + 2.0 + ") - ((" + 2 + "/" + 3.0 + "/" + gc + ") *" + fck + "*" + B + "*" + x1 + "^ 2 /" + 12.0 + "))/(" + Math.Round(k1, 2) + "*" + fck + "*" + Math.Round(x, 2) + "*" + B + "))) /" + Math.Round(x, 2);
                    WriteHTMLRow("Distance of the Centre of Compression from the Compression edge", CalString, "k2", Math.Round(k2, 3).ToString(), "Constant", "0.416 OR say 0.42 as per IS 456 clause 37.1c ((X - (((2 / 3 / gc) * fck * X * B * (X / 2) - ((2 / 3 / gc) * fck * B * X1&sup2; / 12)) / (k1 * fck * X * B))) / X)");
                }
            }
            catch (Exception exe)
            {
                throw exe;
            }
            return k2;
        }
        /// <summary>
        /// Writing form of usXuMax; for example, D 300 with fy 415 gives about 143.8 mm.
        /// </summary>
        protected internal static double XuMax(double fy, double gs, double Es, double D, bool IsWrite)
        {
            //For error control & excess reinforegement control- Lim Ht of NA
            double xu, esu;
            string CalString, strESignal;
            try
            {
                esu = fy / gs / Es + 0.002;
                xu = 0.0035 / (0.0035 + esu) * D;
                if (IsWrite)
                {
                    CalString = "=(0.0035 / (0.0035 +" + Math.Round(esu, 4).ToString() + ")) *" + D;
                    strESignal = "=(" + fy + "/" + gs + "/" + Es + ")+0.002";
                    WriteHTMLRow("Ultimate Strain in Steel", strESignal, "esu", Convert.ToString(Math.Round(esu, 4)), "Constant", "((fy / gs / Es) + 0.002");
                    WriteHTMLRow("Limiting Depth of Nuetral Axis", CalString, "Xu", Convert.ToString(Math.Round(xu, 3)), "mm", "(0.0035 / (0.0035 + esu)) * D OR " + Math.Round(0.0035 / (0.0035 + esu), 2) + "*D");
                }
            }
            catch (Exception)
            {
                throw;
            }
            return xu;
        }
        /// <summary>
        /// Same required depth as usCheckForDepthWrite, but with k from Kay. The warning box and
        /// the row appear only with IsWrite, and the computed depth is returned whether or not it
        /// exceeds D.
        /// </summary>
        protected internal static double CheckForDepth(double Mu, double fy, double gs, double Ec, double Es, double fck, double gc, double B, double D, bool IsWrite)
        {
            double depT, k1;
            string CalString;
            try
            {
                k1 = Kay(fy, gs, Ec, Es, fck, gc, B, D, IsWrite);
                depT = Math.Sqrt(Math.Abs(Mu / (k1 * fck * B)));
                double DeptUsed;
                if (depT > D)
                {
                    DeptUsed = depT;
                    if (IsWrite)
                    {
                        PEWizard.wMsgBox("Sectional Depth is NOT Enough and the program suggest you to modify Depth Value");
                    }
                }
                else
                {
                    DeptUsed = depT;
                }
                if (IsWrite)
                {
                    CalString = "=Sqrt(" + Convert.ToString(Math.Round(Mu, 3)) + "/ (" + k1 + "*" + fck + "*" + B + "))";
                    WriteHTMLRow("Minimum Depth of Section Required", CalString, "Dr", Convert.ToString(Math.Round(depT, 3)), "mm", "Using formula Mu = k * fck * B * D&sup2;");
                }
                return DeptUsed;
            }
            catch (Exception exe)
            {
                throw exe;
            }
        }
        //'Footings
        protected internal static void FottingPlansFromCentrePoint(string FP,
       double CentreX, double CentreY, double Lx, double Ly, double DSF)
        {
            try
            {
                // Same rectangle as FootingPlansFromCentrePoint: Lx by Ly centred on the given
                // point, scaled by DSF, closed and unfilled at alpha 0.75.
                double[] PlanCoords = new double[8];
                PlanCoords[0] = DSF * (CentreX - Lx / 2);
                PlanCoords[1] = DSF * (CentreY - Ly / 2);
                PlanCoords[2] = DSF * (CentreX + Lx / 2);
                PlanCoords[3] = DSF * (CentreY - Ly / 2);
                PlanCoords[4] = DSF * (CentreX + Lx / 2);
                PlanCoords[5] = DSF * (CentreY + Ly / 2);
                PlanCoords[6] = DSF * (CentreX - Lx / 2);
                PlanCoords[7] = DSF * (CentreY + Ly / 2);
                HTMLPolyline2D(FP, PlanCoords, true, 0.75, false, "");
            }
            catch (Exception exe)
            {
                throw exe;
            }
        }
        /// <summary>
        /// Same shape as FootingElevationsFromCentrePoint, drawn at alpha 0.75 instead of 1.
        /// </summary>
        protected internal static void FottingElevationsFromCentrePoint(string FP, double CentreX, double CentreY, double Lx, double Ly, double DSF)
        {
            try
            {
                double[] ElevCoords = new double[8];
                ElevCoords[0] = DSF * (CentreX - Lx / 2);
                ElevCoords[1] = DSF * (CentreY - Ly);
                ElevCoords[2] = DSF * (CentreX + Lx / 2);
                ElevCoords[3] = DSF * (CentreY - Ly);
                ElevCoords[4] = DSF * (CentreX + Lx / 2);
                ElevCoords[5] = DSF * CentreY;
                ElevCoords[6] = DSF * (CentreX - Lx / 2);
                ElevCoords[7] = DSF * CentreY;
                HTMLPolyline2D(FP, ElevCoords, true, 0.75, false, "");
            }
            catch (Exception exe)
            {
                throw exe;
            }
        }
        /// <summary>
        /// Spacing for bars of diameter dia that give Ast over width b: b divided by the bar count
        /// Ast/(pi dia²/4), rounded to whole millimetres, then to the nearest 10, then capped at
        /// MBMaxSp from the first SlabSpec row. Both roundings go to the even value on a tie, so
        /// 125 becomes 120 and 135 becomes 140.
        /// </summary>
        protected internal static double BarSpacingFromAreaOfSteel(double Ast, double b, double d, double dia)
        {
            double bSpacing;
            MelnoNix.DBOptions.SlabSpecRow rowSlab = (MelnoNix.DBOptions.SlabSpecRow)ProESTMDI.ME.dsReBarOptions.SlabSpec.Rows[0];
            bSpacing = b / (Ast / (3.141592653589793 * Math.Pow(dia, 2) / 4));
            bSpacing = System.Convert.ToDouble(System.Math.Round(System.Convert.ToDecimal(Math.Round(bSpacing, 0) / 10), 0) * 10);
            if (bSpacing > rowSlab.MBMaxSp)
            {
                bSpacing = rowSlab.MBMaxSp;
            }
            return bSpacing;
        }
        /// <summary>
        /// Same spacing, worked from a percentage: first Ast = pt B D / 100. For example, pt 0.3, B
        /// 1000, D 120 and dia 10 give Ast 360 mm², 4.58 bars and 218.2 mm, which rounds to 218,
        /// then 21.8 to 22, giving 220. This method applies no maximum-spacing cap.
        /// </summary>
        protected internal static double BarSpacingFromPt(double pt, double B, double D, double dia, bool IsWrite)
        {
            double Spacing, vtmp, xp, Ast, PI;
            string CalString;
            try
            {
                Spacing = 0;
                vtmp = 0;
                xp = 0;
                Ast = 0;
                PI = 0;
                PI = 4 * Math.Atan(1);
                Ast = pt * B * D / 100;
                Spacing = B / (Ast / (PI * Math.Pow(dia, 2) / 4));
                //obtain nearest 10mm value
                Spacing = Convert.ToDouble(System.Math.Round(System.Convert.ToDecimal(Math.Round(Spacing, 0) / 10), 0) * 10);
                xp = Spacing;
                if (IsWrite)
                {
                    CalString = Math.Round(B, 2) + "/(" + Math.Round(Ast, 2) + "/ (" + Math.Round(PI, 3) + "*" + dia + "&sup2;/" + 4 + ")) ," + 0 + ") /" + 10 + ",0) *" + 10;
                    WriteHTMLRow("Spacing Required: #" + dia + "@" + Spacing + "c/c", CalString, "Spacing", Convert.ToString(Math.Round(Spacing, 0)), "mm", "B / (Ast / (PI * dia&sup2; / 4)) & rounded to nearest 10 mm");
                }
            }
            catch (Exception exe)
            {
                throw exe;
            }
            return xp;
        }
        /// <summary>
        /// 0.85 b d / fy as a percentage of b d reduces to 85/fy, with a floor of 0.15. fy 415
        /// gives 0.205 and fy 500 gives 0.17; the floor governs only above fy 566.7.
        /// </summary>
        protected internal static double ptMin(double fy, double b, double d)
        {
            //Calcualted percentage  steel for min reinforcement is 0.85B/fy * b * d;
            double marA, va;
            try
            {
                va = 0.85 / fy * (b * d);
                marA = va / (b * d) * 100;
                if (marA < 0.15)
                {
                    marA = 0.15;
                }
                return marA;
            }
            catch
            {
                throw;
            }
        }
        /// <summary>
        /// Minimum steel as the larger of MinRF percent of b D and the area of minDia bars at
        /// maxSpacing across b, returned as a percentage. For example, b 1000, D 150, MinRF 0.12,
        /// minDia 8 and maxSpacing 300 compare 180 mm² with 3.33*50.27 = 167.6 mm², so 180 governs
        /// and 0.12 is returned.
        /// </summary>
        protected internal static double ptMinFromDiaAndSpacing(double fy, double b, double D, double minDia, double maxSpacing, bool IsWrite)
        {
            double pt1, AsMin, AsMin1, pt1min = 0;
            string HFM;
            MelnoNix.DBOptions.SlabSpecRow rowSlab = (MelnoNix.DBOptions.SlabSpecRow)ProESTMDI.ME.dsReBarOptions.SlabSpec.Rows[0];
            pt1 = rowSlab.MinRF;
            if ((pt1 * b * D) / 100 > (b / maxSpacing) * Math.Atan(1) * Math.Pow(minDia, 2))
            {
                AsMin = (pt1 * b * D) / 100;

            }
            else
            {
                AsMin = ((b / maxSpacing) * Math.Atan(1) * Math.Pow(minDia, 2));
            }
            AsMin1 = AsMin;
            pt1min = (AsMin1 / (b * D)) * 100;
            HFM = "= Max((" + pt1 + " * " + b + " * " + D + "/ 100),(" + b + "/ " + maxSpacing + " * Atn(1) * " + minDia + " ^ 2))";
            if (IsWrite)
            {
                WriteHTMLRow("Minimum Steel % Required", HFM, "ptMin", Convert.ToString(Math.Round(pt1min, 3)), "%", "Max (Value * B * D / 100), (B / MaxSpacing * PI/4 * MinDia&sup2;); IS 456 cl 26.5.2.1 min As = 0.12*b*d/100 for Deformed Bars");
            }
            return pt1min;
        }
        /// <summary>
        /// Moment coefficients for a two-way slab with its corners held down. numCorners counts the
        /// discontinuous edges and sets the short-span midspan coefficient AlphaY = (24 + 2n +
        /// 1.5n²)/1000: 0.024 with all four edges continuous and 0.056 with none. Continuous short
        /// edges get support coefficients of 4/3 AlphaY, and the long-span coefficients follow from
        /// R and the edge factors k3 and k4.
        /// </summary>
        protected internal static void SlabBendingMomentCoeficientsForCornersHeldDown(bool IsLRShort, double Lx, double Ly, bool IsShortLeftEdgeContinuous, bool IsShortRightEdgeContinuous, bool IsLongBackEdgeContinuous,
                                    bool IsLongFrontEdgeContinuous, ref double AlphaY, ref double AlphaY1, ref double AlphaY2,
                                    ref double AlphaX, ref double AlphaX1, ref double AlphaX2, bool IsWrite)
        {
            int numCorners = 0;
            double k3 = 0;
            double k4 = 0;
            double checkR;
            // Tests whether the given edge is due to continuity or simply support
            //In other words they must not be as negative moment starting values
            if (!IsShortLeftEdgeContinuous)
            {
                numCorners = numCorners + 1;
            }
            if (!IsShortRightEdgeContinuous)
            {
                numCorners = numCorners + 1;
            }
            if (!IsLongBackEdgeContinuous)
            {
                numCorners = numCorners + 1;
            }
            if (!IsLongFrontEdgeContinuous)
            {
                numCorners = numCorners + 1;
            }
            AlphaY = Math.Round(((24 + 2 * numCorners + 1.5 * Math.Pow(numCorners, 2)) / 1000), 3);
            // AlphaY1 and AlphaY2 are ref parameters assigned only for a continuous edge; for a
            // discontinuous edge they keep the caller's value, and that value enters R below.
            if (IsShortLeftEdgeContinuous)
            {
                AlphaY1 = Math.Round(AlphaY * 4.0 / 3.0, 3);
            }
            if (IsShortRightEdgeContinuous)
            {
                AlphaY2 = Math.Round(AlphaY * 4.0 / 3.0, 3);
            }
            // For example, with every edge discontinuous, inputs of 0 and Lx/Ly = 1: AlphaY is
            // 0.056 and R = (2/9)(3 - 4.243*(0.2366 + 0.2366)) = 0.220; k3 and k4 are 0, so AlphaX
            // = 0.220/4 = 0.055 and AlphaX1 = AlphaX2 = 0.
            checkR = (2.0 / 9.0) * (3.0 - Math.Sqrt(18.0) * (Lx / Ly) * (Math.Sqrt(AlphaY + AlphaY1) + Math.Sqrt(AlphaY + AlphaY2)));
            if (IsLongBackEdgeContinuous)
            {
                k3 = 4.0 / 3.0;
            }
            if (IsLongFrontEdgeContinuous)
            {
                k4 = 4.0 / 3.0;
            }
            AlphaX = Math.Round(checkR / Math.Pow(Math.Sqrt(1 + k3) + Math.Sqrt(1 + k4), 2), 3);
            AlphaX1 = Math.Round(k3 * AlphaX, 3);
            AlphaX2 = Math.Round(k4 * AlphaX, 3);

            // IsLRShort changes only the captions and the order of the rows; the values written
            // are the same in both branches.
            if (IsWrite)
            {
                if (IsLRShort)
                {
                    string strCaption;
                    string CalString;
                    strCaption = "Mid span Moment along the LONG Span";
                    CalString = "=" + Math.Round(checkR, 3) + "/(sqrt(1+" + Math.Round(k3, 3) + ") +sqrt(1+" + Math.Round(k4, 3) + "))^ 2";
                    WriteHTMLRow(strCaption, CalString, "aX", Convert.ToString(Math.Round(AlphaX, 3)), "Constant", "R / (&radic;<span style='text-decoration:overline;'>(1 + K3)</span> + &radic;<span style='text-decoration:overline;'>(1 + K4)</span>)&sup2;");
                    WriteHTMLRow("Moment Coeft on LONG Back EDGE", "=" + Math.Round(AlphaX, 3) + " * 4 / 3", "aX1", Convert.ToString(Math.Round(AlphaX1, 3)), "Constant", "End span Moment Coeft along the Short Span: AlphaX * 4 / 3");
                    WriteHTMLRow("Moment Coeft on LONG Front EDGE", "=" + Math.Round(AlphaX, 3) + " * 4 / 3", "aX2", Convert.ToString(Math.Round(AlphaX2, 3)), "Constant", "End span Moment Coeft along the Short Span: AlphaX * 4 / 3");
                    strCaption = "Moment Constant";
                    CalString = "=(2 / 9) * (3 - (sqrt(18) * (" + Lx + "/" + Ly + ") * ((sqrt(" + AlphaY + "+" + AlphaY1 + ")+ (sqrt(" + AlphaY + "+" + AlphaY2 + "))))))";
                    WriteHTMLRow(strCaption, CalString, "R", Convert.ToString(Math.Round(checkR, 3)), "Constant", "(2 / 9) * (3 - (&radic;<span style='text-decoration:overline;'>(18)</span> * (Lx / Ly) * ((&radic;<span style='text-decoration:overline;'>(AlphaY + AlphaY1)</span> + (&radic;<span style='text-decoration:overline;'>(AlphaY + AlphaY2)</span>)))))");
                    WriteHTMLRow("LONG Edge Constant Back", "= 4 / 3", "K3", Convert.ToString(Math.Round(k3, 3)), "Constant", "Constant\tIf Long Back Edge Continuous then K3 = 4.0/3.0");
                    WriteHTMLRow("LONG Edge Constant Front", "= 4 / 3", "K4", Convert.ToString(Math.Round(k4, 3)), "Constant", "Constant\tIf Long Front Edge Continuous then K3 = 4.0/3.0");
                    strCaption = "Mid span Moment along the SHORT Span";
                    CalString = "=(24 + (2 *" + numCorners + ")+ (1.5 *" + numCorners + " ^ 2)) / 1000";
                    WriteHTMLRow(strCaption, CalString, "aY", Convert.ToString(AlphaY), "Constant", "(24 + (2 * No. of DisContinuous Edges) + (1.5 * (No. of DisContinuous Edges)&sup2;)) / 1000");
                    WriteHTMLRow("Moment Coeft on SHORT Left EDGE", "=" + AlphaY + "* 4 / 3", "aY1", Convert.ToString(AlphaY1), "Constant", "End span Moment Coeft along the Long Span: AlphaY * 4 / 3");
                    WriteHTMLRow("Moment Coeft on SHORT Right EDGE", "=" + AlphaY + "* 4 / 3", "aY2", Convert.ToString(AlphaY2), "Constant", "End span Moment Coeft along the Long Span: AlphaY * 4 / 3");
                }
                else
                {
                    string strCaption;
                    strCaption = "Mid span Moment along the LONG Span";
                    string CalString = "=(24 + (2 *" + numCorners + ")+ (1.5 *" + numCorners + " ^ 2)) / 1000";
                    WriteHTMLRow(strCaption, CalString, "aY", Convert.ToString(AlphaY), "Constant", "(24 + (2 * No. of DisContinuous Edges) + (1.5 * (No. of DisContinuous Edges)&sup2;)) / 1000");
                    WriteHTMLRow("Moment Coeft on SHORT Back EDGE", "=" + AlphaY + "* 4 / 3", "aY2", Convert.ToString(AlphaY2), "Constant", "End span Moment coeft along the SHORT Span: AlphaY * 4 / 3");
                    WriteHTMLRow("Moment Coeft on SHORT Front EDGE", "=" + AlphaY + "* 4 / 3", "aY1", Convert.ToString(AlphaY1), "Constant", "End span Moment coeft along the SHORT Span: AlphaY * 4 / 3");
                    strCaption = "Moment Constant";
                    CalString = "=(2 / 9) * (3 - (sqrt(18) * (" + Lx + "/" + Ly + ") * ((sqrt(" + AlphaY + "+" + AlphaY1 + ") + (sqrt(" + AlphaY + "+" + AlphaY2 + "))))))";
                    WriteHTMLRow(strCaption, CalString, "R", Convert.ToString(Math.Round(checkR, 3)), "Constant", "(2 / 9) * (3 - (&radic;<span style='text-decoration:overline;'>(18)</span> * (Lx / Ly) * ((&radic;<span style='text-decoration:overline;'>(AlphaY + AlphaY1)</span> + (&radic;<span style='text-decoration:overline;'>(AlphaY + AlphaY2)</span>)))))");
                    WriteHTMLRow("SHORT Edge Constant Left", "= 4 / 3", "K3", Convert.ToString(Math.Round(k3, 3)), "Constant", "Constant If SHORT Left Edge Continuous then K3 = 4 / 3");
                    WriteHTMLRow("SHORT Edge Constant Right", "= 4 / 3", "K4", Convert.ToString(Math.Round(k4, 3)), "Constant", "Constant\tIf SHORT Right Edge Continuous then K3 = 4 / 3");
                    strCaption = "Mid span Moment along the SHORT Span";
                    CalString = "=" + Math.Round(checkR, 3) + "/(sqrt(1+" + Math.Round(k3, 3) + ") +sqrt(1+" + Math.Round(k4, 3) + ")) ^ 2";
                    WriteHTMLRow(strCaption, CalString, "aX", Convert.ToString(Math.Round(AlphaX, 3)), "Constant", "R / (&radic;<span style='text-decoration:overline;'>(1 + K3)</span> + &radic;<span style='text-decoration:overline;'>(1 + K4)</span>)&sup2;");
                    WriteHTMLRow("Moment Coeft on LONG Left EDGE", "=" + Math.Round(AlphaX, 3) + "*4 / 3", "aX1", Convert.ToString(Math.Round(AlphaX1, 3)), "Constant", "End span Moment Coeft along the LONG Span: AlphaX * 4 / 3");
                    WriteHTMLRow("Moment Coeft on LONG Right EDGE", "=" + Math.Round(AlphaX, 3) + "*4 / 3", "aX2", Convert.ToString(Math.Round(AlphaX2, 3)), "Constant", "End span Moment Coeft along the LONG Span: AlphaX * 4 / 3");
                }
            }
        }
        /// <summary>
        /// First estimate of effective depth from the span: Lx/25 for one-way slabs, Lx/28 for
        /// simply supported two-way slabs, and Lx/32 otherwise. For example, Lx 3000 gives 120, 107
        /// or 94. The returned value is not rounded; only the row shows a whole number, and Units
        /// only labels that row.
        /// </summary>
        protected internal static double EstimatedDepthOfSlab(double Lx, string Units, bool IsOneWay, bool IsSimplySupported2Way, bool IsWrite)
        {
            double D;
            try
            {
                D = 0;
                if (IsOneWay)
                {
                    D = Lx / 25;
                    if (IsWrite)
                    {
                        WriteHTMLRow("Estimated Effective Depth", "=" + Lx + "/25", "D(Estd)", Math.Round(D, 0).ToString(), Units, "For One Way - Simply Supported: Lx/25");
                    }
                }
                else
                {
                    if (IsSimplySupported2Way)
                    {
                        D = Lx / 28;
                        if (IsWrite)
                        {
                            WriteHTMLRow("Estimated Effective Depth", "=" + Lx + "/28", "D(Estd)", Math.Round(D, 0).ToString(), Units, "For Two Way - Simply Supported: Lx/28");
                        }
                    }
                    else
                    {
                        D = Lx / 32;
                        if (IsWrite)
                        {
                            WriteHTMLRow("Estimated Effective Depth", "=" + Lx + "/32", "D(Estd)", Math.Round(D, 0).ToString(), Units, "For Two Way - Supported: Lx/32");
                        }
                    }
                }
                return D;
            }
            catch
            {
                throw;
            }
        }
        #endregion - Rebaring MEthods -
        #endregion
    }
}
