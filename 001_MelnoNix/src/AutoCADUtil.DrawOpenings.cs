/*
 * Drives an AutoCAD session through COM interop to prepare a drawing and record wall openings, and
 * also holds one routine that changes a file's permissions. ExplodeBlockRef repeatedly selects
 * block inserts inside a window, explodes them and erases them until none remain. DrawOpenings
 * asks the user to pick lines that mark openings. For each pick it finds a wall centreline line or
 * arc crossing a thin rectangle around that line, makes sure the wall has a row in the building
 * dataset, and adds an opening row giving the offset along the wall and the length. SysUser lists
 * local user accounts and grants each of them full control of one fixed file.
 */
using System;
using System.IO;
using System.DirectoryServices;
using System.Security.AccessControl;
using System.Windows;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        /// <summary>
        /// Loops until a selection of INSERT entities inside the window between the two corner
        /// points comes back empty. Inserts that an explosion brings to the top level are handled
        /// on the next pass. Any exception ends the loop silently and leaves whatever was already
        /// exploded in place.
        /// </summary>
        public static void ExplodeBlockRef(ref IAcadApplication objACAD,
            object TopLeftPoint, object BottomRightPoint)
        {
            try
            {
                AcadSelectionSet objBlockSet = null;
                short[] FilterType = new short[1];
                object[] FilterData = new Object[1];
                AcadBlockReference objACADBlockRef;
                do
                {
                    FilterType[0] = 0;
                    FilterData[0] = "INSERT";
                    GetAcadStatus(ref objACAD);
                    // Rebuilds the selection set named "SELSET", holding only INSERT entities
                    // inside the window.
                    SelectEntitiesOnScreen(ref objACAD, ref objBlockSet, "SELSET", "INSERT", TopLeftPoint, BottomRightPoint);
                    foreach (AcadBlockReference objACADBlockRef_loopVariable in objBlockSet)
                    {
                        objACADBlockRef = objACADBlockRef_loopVariable;
                        objACADBlockRef.Explode();
                        // Explode leaves the insert itself in the drawing; it is erased, so the
                        // selection below does not find it again.
                        objACADBlockRef.Delete();
                    }
                    // The do-while tests this fresh selection, so a window that still holds
                    // inserts runs another pass.
                    SelectEntitiesOnScreen(ref objACAD, ref objBlockSet, "SELSET", "INSERT", TopLeftPoint, BottomRightPoint);
                } while (!(objBlockSet.Count == 0));

            }
            catch
            {
            }
        }

        /// <summary>
        /// For each picked line, crossing-selects wall centrelines inside a rectangle 0.5 units
        /// wide around the line and records an opening on the first wall found. OHeight and
        /// YOffsetValue are copied into every opening row. Failures for a single pick are
        /// swallowed, and the loop moves on to the next line.
        /// </summary>
        public static void DrawOpenings(ref IAcadApplication objACAD, object TopLeftPoint, object BottomRightPoint, 
            double OHeight, string strName, double YOffsetValue)
        {
            try
            {
                AcadSelectionSet objLineSet = null;
                AcadSelectionSet objWallSet = null;
                AcadSelectionSet objACADLineSet = null;
                double[] sp = new double[3];
                double[] ep = new double[3];
                double[] cp = new double[3];
                double[] vertices = new double[12];
                object vt = null;
                object vt1 = null;
                object Message = "Select Line.";
                string handle = "";
                string oName = "";
                ProESTPlus.PEDefaults.OptionsRow opR = ProESTMDI.ME.dsDefaults.Options[0];
                BuildingDBase.LINERow[] opLine = null;
                BuildingDBase.ARCRow[] opArc = null;
                BuildingDBase.ARCRow opArcW = null;
                BuildingDBase.LINERow opLineW = null;
                IAcadLine opL = null;
                double ctrLen = 0;
                double[] d1 = new double[3];
                double[] d2 = new double[3];
                double[] d3 = new double[3];
                double[] d4 = new double[3];
                double[] pd = new double[3];
                IAcadPolyline acadPolyLine;
                GetAcadStatus(ref objACAD);
                Top_View(ref objACAD);
                IAcadLine initlaL = null;
                GetAcadStatus(ref objACAD);
                Top_View(ref objACAD);
                // Layers.Item throws when the layer is absent. The outer catch then passes it to
                // the caller with nothing done.
                objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_IntWallCL");
                // The DXF group codes work as follows: -4 opens and closes an OR group, 8 is the
                // layer and 0 is the entity type. The filter therefore keeps only Arc or Line
                // entities that lie on either centreline layer.
                short[] FT = new short[] { -4, 8, 8, -4, -4, 0, 0, -4 };
                object[] FD = new object[] { "<Or", "AEC_IntWallCL", "AEC_ExtWallCL", "Or>", "<Or", "Arc", "Line", "Or>"};
                bool bFound = true;
                int opCount = 0;
                double startPtLength = 0;
                double avg = 0;
                // Lineweight display is switched on so that the 0.60 mm weight later given to each
                // picked line is visible.
                AcadDatabasePreferences dbPref = objACAD.ActiveDocument.Preferences;
                dbPref.LineWeightDisplay = true;
                SelectEntitiesOnScreenWithMsg(ref objACAD, ref objLineSet, "SELSET_Ln", "Line", "s indicating openings");
                try
                {
                    GetAcadStatus(ref objACAD);
                    if (objLineSet.Count > 0)
                    {
                        foreach (AcadLine opL_variable in objLineSet)
                        {
                            opL = opL_variable;
                            sp = (double[])opL.StartPoint;
                            ep = (double[])opL.EndPoint;
                            // The four corners lie 0.25 units to either side of the start point
                            // and then of the end point, in order, giving a closed outline.
                            // Example: a line from (0,0) to (10,0) has angle 0, so the corners are
                            // (0,0.25), (0,-0.25), (10,-0.25) and (10,0.25).
                            vertices[0] = sp[0] + 0.25 * Math.Cos(opL.Angle + 90 * Math.PI / 180);
                            vertices[1] = sp[1] + 0.25 * Math.Sin(opL.Angle + 90 * Math.PI / 180);
                            vertices[2] = 0.00000;
                            vertices[3] = sp[0] + 0.25 * Math.Cos(opL.Angle + 270 * Math.PI / 180);
                            vertices[4] = sp[1] + 0.25 * Math.Sin(opL.Angle + 270 * Math.PI / 180);
                            vertices[5] = 0.00000;
                            vertices[6] = ep[0] + 0.25 * Math.Cos(opL.Angle + 270 * Math.PI / 180);
                            vertices[7] = ep[1] + 0.25 * Math.Sin(opL.Angle + 270 * Math.PI / 180);
                            vertices[8] = 0.00000;
                            vertices[9] = ep[0] + 0.25 * Math.Cos(opL.Angle + 90 * Math.PI / 180);
                            vertices[10] = ep[1] + 0.25 * Math.Sin(opL.Angle + 90 * Math.PI / 180);
                            vertices[11] = 0.00000;
                            opL.Lineweight = ACAD_LWEIGHT.acLnWt060;
                            // The picked line's length becomes the opening length in both branches
                            // below.
                            ctrLen = opL.Length;
                            // SelectionSets.Add fails when the name is already in use, so any set
                            // left by the previous pick is deleted first. The empty catch covers
                            // the first pass, when no such set exists yet.
                            try { ((IAcadSelectionSet)objACAD.ActiveDocument.SelectionSets.Item("WallLines")).Delete(); }
                            catch { }
                            // The polyline is drawn into model space so that the arc branch can
                            // intersect the wall with it. Each branch deletes it once the opening
                            // row is written.
                            acadPolyLine = objACAD.ActiveDocument.ModelSpace.AddPolyline(vertices);
                            d1 = new double[] { vertices[0], };
                            objWallSet = objACAD.ActiveDocument.SelectionSets.Add("WallLines");
                            // Zooming to extents puts the whole drawing on screen before the
                            // polygon selection runs.
                            objACAD.ZoomExtents();
                            objWallSet.SelectByPolygon(AcSelect.acSelectionSetCrossingPolygon, vertices, FT, FD);
                            // When nothing crosses the rectangle, the user may draw walls with
                            // DrawExtraWalls and the same polygon is selected again. If the
                            // selection is still empty, Item(0) below throws and this pick is
                            // skipped.
                            if (objWallSet.Count == 0)
                            {
                                if (PEWizard.cMsgBox("No WallLines Found Draw Wall Line?") == System.Windows.Forms.DialogResult.Yes)
                                {
                                    DrawExtraWalls(ref objACAD, Program.CurrentFloor, Program.TopLeftPoint, Program.BottomRightPoint,
                                         false);
                                    objWallSet.SelectByPolygon(AcSelect.acSelectionSetCrossingPolygon, vertices, FT, FD);
                                }
                            }
                            try
                            {
                                // Only the first selected entity is used when several centrelines
                                // cross the rectangle.
                                if (objWallSet.Item(0) is AcadLine)
                                {
                                    IAcadLine objWallLn = (Autodesk.AutoCAD.Interop.Common.AcadLine)objWallSet.Item(0);
                                    handle = objWallLn.Handle;
                                    // Wall rows are matched on the AutoCAD handle in column H. A
                                    // missing row is created and named "Ex.WallO n", where opCount
                                    // counts only the rows added during this call. Two unknown
                                    // walls would be named "Ex.WallO 1" and "Ex.WallO 2".
                                    opLine = (BuildingDBase.LINERow[])ProESTMDI.ME.dsbuildingDBase.LINE.Select("H='" + handle + "'");
                                    if (opLine.Length == 0)
                                    {
                                        double[] ws = (double[])objWallLn.StartPoint;
                                        double[] we = (double[])objWallLn.EndPoint;
                                        opCount = opCount + 1;
                                        oName = "Ex.WallO " + opCount;
                                        opLineW = ProESTMDI.ME.dsbuildingDBase.LINE.AddLINERow("Wall", ws[0], ws[1], ws[2], we[0], we[1], we[2],
                                                                                                "", oName, objWallLn.Handle,
                                                                                                objWallLn.Length, 0, 0, 0, "", "", "", "", "", 0, 0, 0, 0, 0, false, false, true);
                                    }
                                    else
                                    {
                                        opLineW = opLine[0];
                                    }
                                    d4[0] = opLineW.SX;
                                    d4[1] = opLineW.SY;
                                    d4[2] = opLineW.SZ;
                                    // Each end of the picked line is projected onto the wall, and
                                    // the raw point is used when the projection returns null. The
                                    // distance is measured from the wall's start point.
                                    pd = TerrainLib.MathFunctions.GetPerpendicularPointOnLine(d4, new double[] { opLineW.EX, opLineW.EY, opLineW.EZ }, sp);
                                    if (pd == null)
                                        pd = sp;
                                    startPtLength = TerrainLib.MathFunctions.GetDistTwoPts2D(pd, d4);
                                    pd = TerrainLib.MathFunctions.GetPerpendicularPointOnLine(d4, new double[] { opLineW.EX, opLineW.EY, opLineW.EZ }, ep);
                                    if (pd == null)
                                        pd = ep;
                                    double endPtLength = TerrainLib.MathFunctions.GetDistTwoPts2D(pd, d4);
                                    // The nearer end gives the opening's offset from the wall
                                    // start. Example: for a wall from (0,0) to (20,0) and a pick
                                    // from (8,0) to (5,0), the distances are 8 and 5, so avg is 5.
                                    if (startPtLength < endPtLength)
                                        avg = Math.Round(startPtLength, 4);
                                    else
                                        avg = Math.Round(endPtLength, 4);

                                    // The remaining wall beyond the opening: with L = 20, avg = 5
                                    // and ctrLen = 3, rlLen is 12.
                                    double rlLen = Math.Round(opLineW.L - avg - ctrLen, 4);
                                    // The line row is passed with a null arc row; the arc branch
                                    // passes them the other way round.
                                    ProESTMDI.ME.dsbuildingDBase.Opening.AddOpeningRow(opLineW, null, avg, YOffsetValue,
                                        opLineW.View, ctrLen, Convert.ToDouble(opLineW.ID), OHeight, rlLen);
                                    acadPolyLine.Delete();
                                }
                                else if (objWallSet.Item(0) is AcadArc)
                                {
                                    IAcadArc objWallArc = (Autodesk.AutoCAD.Interop.Common.AcadArc)objWallSet.Item(0);
                                    handle = objWallArc.Handle;
                                    opArc = (BuildingDBase.ARCRow[])ProESTMDI.ME.dsbuildingDBase.ARC.Select("H='" + handle + "'");
                                    if (opArc.Length == 0)
                                    {
                                        cp = (double[])objWallArc.Center;
                                        opCount = opCount + 1;
                                        oName = "Ex.WallO " + opCount;
                                        opArcW = ProESTMDI.ME.dsbuildingDBase.ARC.AddARCRow("Wall", objWallArc.StartAngle, objWallArc.EndAngle,
                                                                                                objWallArc.Radius, cp[0], cp[1], cp[2],
                                                                                                "", oName, objWallArc.Handle,
                                                                                                objWallArc.ArcLength, 0, 0, 0, "", "", "", "", "", 0, 0, 0, 0, 0, false, false, true);
                                    }
                                    else
                                    {
                                        opArcW = opArc[0];
                                    }
                                    sp = new double[3];
                                    ep = new double[3];
                                    sp = (double[])objWallArc.StartPoint;
                                    ep = (double[])objWallArc.EndPoint;
                                    d4[0] = sp[0];
                                    d4[1] = sp[1];
                                    d4[2] = sp[2];
                                    // IntersectWith returns the intersections as one flat array:
                                    // ip[0..2] is the first point and ip[3..5] is the second. With
                                    // fewer than two intersections the indexing throws, and the
                                    // pick is skipped.
                                    double[] ip = (double[])objWallArc.IntersectWith(acadPolyLine, AcExtendOption.acExtendNone);
                                    double[] np = new double[] { ip[0], ip[1], ip[2] };
                                    // The slope result is scaled by PI/180, so it is treated as
                                    // degrees and converted to radians.
                                    double slope = TerrainLib.MathFunctions.GetSlopeOfLine2D((double[])objWallArc.Center, np) * PI / 180;
                                    double endAngleD = objWallArc.EndAngle * 180 / PI;
                                    // EndAngle is converted to degrees and straight back, so this
                                    // value equals (EndAngle − slope) × Radius, the arc length
                                    // from the intersection to the arc's end. Example: radius 10,
                                    // end angle π/2 and an intersection at 60° give (1.5708 −
                                    // 1.0472) × 10 ≈ 5.236.
                                    double arcEndAngleArcLen = (endAngleD * PI / 180) * objWallArc.Radius - slope * objWallArc.Radius;
                                    np = new double[] { ip[3], ip[4], ip[5] };
                                    slope = TerrainLib.MathFunctions.GetSlopeOfLine2D((double[])objWallArc.Center, np) * PI / 180;
                                    double arcEndAngleArcLen2 = (endAngleD * PI / 180) * objWallArc.Radius - slope * objWallArc.Radius;
                                    // The smaller of the two arc lengths becomes the offset,
                                    // measured back from the arc's end.
                                    if (arcEndAngleArcLen < arcEndAngleArcLen2)
                                        avg = Math.Round(arcEndAngleArcLen, 4);
                                    else
                                        avg = Math.Round(arcEndAngleArcLen2, 4);
                                    double ctrR = endAngleD * PI / 180 * objWallArc.Radius - slope * objWallArc.Radius; ;
                                    // Unlike the line branch, this remainder does not subtract the
                                    // opening length.
                                    double rlLen = Math.Round(opArcW.L - avg, 4);
                                    double rlLen2 = 0;
                                    ProESTMDI.ME.dsbuildingDBase.Opening.AddOpeningRow(null, opArcW, avg,  YOffsetValue,
                                    opArcW.View, ctrLen, Convert.ToDouble(opArcW.ID), OHeight, rlLen);
                                    acadPolyLine.Delete();
                                }
                                // The picked line is restyled yellow at 0.60 mm once its entity
                                // has been handled. This is reached only if nothing above threw.
                                opL.Lineweight = ACAD_LWEIGHT.acLnWt060;
                                opL.color = ACAD_COLOR.acYellow;
                            }
                            catch
                            { }
                        }
                    }
                    else
                    {
                        // Shown when the user's selection holds no lines.
                        PEWizard.iMsgBox("No Lines are found.");
                    }
                }
                catch
                {
                }
            }
            catch { throw; }
        }

        /// <summary>
        /// Enumerates the local machine's accounts through the WinNT directory provider. It
        /// collects the User entries whose names contain none of the listed substrings, then adds
        /// an allow rule granting FullControl on one fixed file path for each collected account.
        /// Any failure ends the method silently.
        /// </summary>
        public static void SysUser()
        {
            try
            {
                string[] users ={"IUSR_", "IWAM_", "SUPPORT_","ASPNET","HelpAssi","Guest"}; 
                DirectoryEntry AD= new DirectoryEntry("WinNT://" + Environment.MachineName);
                string userName= "";
                bool bLnP = true;
                foreach (DirectoryEntry tmp in AD.Children)
                {
                    bLnP = true;
                    foreach (string s in users)
                    {
                        // Contains compares case-sensitively, so a name is skipped only when it
                        // holds a listed substring with exactly the same casing.
                        if (tmp.Name.Contains(s))
                        {
                            bLnP = false;
                            break;
                        }
                    }
                    // Only entries whose schema class is User are kept; groups and other children
                    // are ignored.
                    if ((bLnP) && (tmp.SchemaClassName == "User"))
                        userName = userName + tmp.Name + ";";
                }
                // userName always ends with ';', so Split yields a trailing empty entry, which Yy
                // leaves out. Example: "u1;u2;" splits to three entries, and Yy holds two. With no
                // matching users, Yy is empty and nothing is changed.
                string[] Zz = userName.Split(';');
                string[] Yy = new string[(Zz.Length - 1)];
                for (int i = 0; i < (Zz.Length - 1); i++)
                    Yy[i] = Zz[i].ToString();
                string nm = "C:\\WINDOWS\\system32\\EoTSRp.dbf";
                FileInfo fileRegName = new FileInfo(nm);
                for (int i = 0; i < Yy.Length; i++)
                {
                    if (fileRegName.Exists)
                    {
                        string userPF = System.Environment.MachineName;
                        // Each account is qualified as MACHINE\name for the access rule.
                        string uA = userPF + "\\" + Yy[i];
                        // The file's security is read fresh on every pass, one rule is added and
                        // the result is written back, so the rules build up one user at a time.
                        FileSecurity fsecurity = new FileSecurity(nm, System.Security.AccessControl.AccessControlSections.All);
                        fsecurity.AddAccessRule(new FileSystemAccessRule(uA, System.Security.AccessControl.FileSystemRights.FullControl, System.Security.AccessControl.AccessControlType.Allow));
                        File.SetAccessControl(nm, fsecurity);
                    }
                }
            }
            catch
            { }
        }

    }
}
