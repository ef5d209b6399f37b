using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Collections;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        private const double PI = 3.141592653589793238;

        public static AcadAcCmColor ColumnSuface;
        public static AcadAcCmColor WallSurface;
        public static AcadAcCmColor BeamSurface; 
        public static AcadAcCmColor SlabSurface;
        
        private static double _SelfWeight;
        private static double _Finishes;
        private static double _LiveLoads;

        private static bool _IsAll;
        
        
        public static int TCount;
        public static int ACount;
        public static int SCount;
        public static int GCount;
        
        #region Array Sorting based on the value

        /// <summary>
        /// Returns every entry as an AEC_AcadSort ordered by its value's text, using the default
        /// string sort, so values compare as text and not as numbers. For example, values "3" and
        /// "10" come out "10" then "3". Entries whose trimmed values are equal come out together,
        /// in the Hashtable's own enumeration order.
        /// </summary>
        public static List<AEC_AcadSort> AECValueSorting(Hashtable htTable)
        {
            // Holds one value per entry, so its count equals htTable.Count and the index loop
            // below stays in range.
            List<string> aTemp = new List<string>();
            List<AEC_AcadSort> aTemp1 = new List<AEC_AcadSort>();

            foreach (DictionaryEntry str in htTable)
            {
                aTemp.Add(str.Value.ToString());
            }
            aTemp.Sort();

            // Each sorted value is matched back to every entry with the same trimmed value. If two
            // entries share a value, that value appears twice in the sorted list, so it is matched
            // back only the first time and each of those entries is output once.
            for (int ii = 0; ii < htTable.Count; ++ii)
            {
                if (ii > 0 && aTemp[ii].Trim() == aTemp[ii - 1].Trim()) continue;
                foreach (DictionaryEntry DE in htTable)
                {
                    if (aTemp[ii].ToString().Trim() == DE.Value.ToString().Trim())
                    {
                        aTemp1.Add(new AEC_AcadSort(DE.Key.ToString(), DE.Value.ToString()));
                    } 
                }
            }
            return aTemp1;
        }

        
        #endregion

        #region Array Sorting based on the Key
        /// <summary>
        /// Returns the entries as AEC_AcadSort ordered by key text with the default string sort.
        /// Each sorted key is matched back by scanning the whole table, so the work grows with the
        /// square of the entry count.
        /// </summary>
        public static List<AEC_AcadSort> AECKeySorting(Hashtable htTable)
        {
            List<string> aTemp = new List<string>();
            List<AEC_AcadSort> aTemp1 = new List<AEC_AcadSort>();

            foreach (DictionaryEntry str in htTable)
            {
                aTemp.Add(str.Key.ToString());
            }
            aTemp.Sort();
        
            for (int ii = 0; ii < htTable.Count; ++ii)
            {    
                foreach (DictionaryEntry DE in htTable)
                {
                    if (aTemp[ii].ToString().Trim() == DE.Key.ToString().Trim())
                    {
                        aTemp1.Add(new AEC_AcadSort(DE.Key.ToString(), DE.Value.ToString()));
                    }
                }
            }
            return aTemp1;
        }

        #endregion

        #region Array Sorting based on the Numbers
        /// <summary>
        /// Orders keys of the form "GP-&lt;n&gt;" by n as an integer, so "GP-2" comes before
        /// "GP-10", where a text sort would put "GP-10" first.
        /// </summary>
        public static List<AEC_AcadSort> AECNumberSorting(Hashtable htTable)
        {
            List<int> aTemp = new List<int>();
            List<AEC_AcadSort> aTemp1 = new List<AEC_AcadSort>();

            foreach (DictionaryEntry str in htTable)
            {
                // Every "GP-" in the key is removed, not just a leading one. Convert.ToInt32
                // throws a FormatException if the rest is not a whole number, for example "GP-A".
                int number = Convert.ToInt32(str.Key.ToString().Replace("GP-", ""));
                aTemp.Add(number);
            }
            aTemp.Sort();

            for (int ii = 0; ii < htTable.Count; ++ii)
            {
                foreach (DictionaryEntry DE in htTable)
                {
                    // The key is rebuilt from the parsed number, so it matches only keys written
                    // without leading zeros. "GP-07" parses to 7 and is rebuilt as "GP-7", which
                    // matches no entry.
                    string number = "GP-" + aTemp[ii].ToString().Trim();
                    if (number == DE.Key.ToString().Trim())
                    {
                        aTemp1.Add(new AEC_AcadSort(DE.Key.ToString(), DE.Value.ToString()));
                    }
                }
            }
            return aTemp1;
        }

        #endregion

        /// <summary>
        /// These four properties wrap static fields, so a value set through any of them is seen by
        /// every caller in the process.
        /// </summary>
        public static double SelfWeight
        {
            get { return _SelfWeight; }
            set { _SelfWeight = value; }
        }
        public static double Finishes
        {
            set { _Finishes = value; }
            get { return _Finishes; }
        }
        public static double LiveLoads
        {
            set { _LiveLoads = value; }
            get { return _LiveLoads; }
        }
        public static bool IsAll
        {
            set { _IsAll = value; }
            get { return _IsAll; }
        }

        #region Draw Extra Beams
        /// <summary>
        /// Lets the user draw extra beams on the scratch pad layer, then gives each line, arc or
        /// polyline a row, a number and a text label. Beam rows for the floor, with their supports'
        /// widths and direction (SetBeamSupports), are added only when ExternalCall is true, and
        /// then CurrentFloor must parse as an FD row ID.
        /// </summary>
        public static void DrawExtraBeams(ref IAcadApplication objACAD, string CurrentFloor, object TopLeftPoint, object BottomRightPoint, bool ExternalCall)
        {

            try
            {
                //Manager AEC layers
                ManagerLayer(ref objACAD, "BeamCL", AcColor.acCyan, Program.TopLeftPoint, Program.BottomRightPoint);

                // Starts at zero and is raised below to the highest existing "Ex.Beam n" number,
                // so new beams continue the sequence.
                int BeamCount = 0;

                //Selection set.
                AcadSelectionSet pSSet = null;

                double[] Pt0 = new double[3];
                double[] Pt1 = new double[3];
                double[] MidPt = null;

                AcadLine pPLine = null;
                AcadArc pArc = null;

                string LN = "";

                BuildingDBase.LINERow pLineRow;
                BuildingDBase.ARCRow pArcRow;
                BuildingDBase.FDRow pFloorRow = null;

                object oTemp;
                object[] aObjsTemp = null;

                double[] Temp0;
                double[] Temp1;

                ArrayList aALTemp = new ArrayList();

                AcadLWPolyline pPlines = null;

                Top_View(ref objACAD);

                PEWizard.iMsgBox("Draw Line(s).");

                ProESTPlus.PEDefaults.OptionsRow pOR = ProESTMDI.ME.dsDefaults.Options[0];

                if (ExternalCall)
                {
                    // Only looked up for external calls. CurrentFloor must be an integer string.
                    // If no FD row has that ID, FindByID returns null and the BEAM rows below
                    // cannot read the floor's levels.
                    pFloorRow = ProESTMDI.ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(CurrentFloor));
                }
                GetAcadStatus(ref objACAD);

                ManagerLayer(ref objACAD, "ScratchPad", AcColor.acMagenta, TopLeftPoint, BottomRightPoint);
                objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_ScratchPad");

                Top_View(ref objACAD);

                PEWizard.sMsgBox("Do not press OK/Close this Dialogbox until editing your drawing." + System.Environment.NewLine + "Current Step: Draw extra beam lines.");
                GetAcadStatus(ref objACAD);

                // Group code 8 is the DXF code for layer name. Combined with acSelectionSetAll,
                // this takes every entity on AEC_ScratchPad without asking the user to pick.
                short[] FilterType = new short[1];
                object[] FilterData = new object[1];

                FilterType[0] = 8;
                FilterData[0] = "AEC_ScratchPad";

                GetAcadStatus(ref objACAD);
                // Filter selection set
                SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref pSSet, "SELSETTemp", FilterType, FilterData, null, null, AcSelect.acSelectionSetAll);
                int BeamNumber = 0;

                // With an empty selection nothing is numbered, stored or labelled.
                if (pSSet.Count > 0)
                {
                    foreach (BuildingDBase.LINERow pRow in ProESTMDI.ME.dsbuildingDBase.LINE.Rows)
                    {
                        // Finds the highest number already used by a line beam. Convert.ToInt32
                        // throws if the text after "Ex.Beam " is not an integer. For example, rows
                        // "Ex.Beam 3" and "Ex.Beam 7" leave BeamCount at 7, so the first new beam
                        // is "Ex.Beam 8".
                        if (pRow.LN.Contains("Ex.Beam "))
                        {
                            BeamNumber = Convert.ToInt32(pRow.LN.Replace("Ex.Beam ", ""));
                            if (BeamNumber >= BeamCount)
                            {
                                BeamCount = BeamNumber;
                            }
                        }
                    }
                    // Arc beams share the same numbering as line beams, so the maximum is taken
                    // across both tables.
                    foreach (BuildingDBase.ARCRow pRow in ProESTMDI.ME.dsbuildingDBase.ARC.Rows)
                    {
                        if (pRow.LN.Contains("Ex.Beam "))
                        {
                            BeamNumber = Convert.ToInt32(pRow.LN.Replace("Ex.Beam ", ""));
                            if (BeamNumber >= BeamCount)
                            {
                                BeamCount = BeamNumber;
                            }
                        }
                    }

                    foreach (AcadEntity applineObj in pSSet)  // For All AcadLines in the Selection Set
                    {

                        // Every selected entity takes the next number, even one that is none of
                        // the three types handled below. Such an entity gets no row and no text,
                        // and its number is used up.
                        BeamCount = BeamCount + 1;
                        LN = "Ex.Beam " + BeamCount;

                        if (applineObj.ObjectName == "AcDbPolyline")
                        {
                            pPlines = (AcadLWPolyline)applineObj;
                            oTemp = pPlines.Explode();

                            aObjsTemp = (object[])oTemp;
                            aALTemp.Clear();

                            // Exploded pieces that are not AcadLine fail the cast and are left out
                            // of aALTemp.
                            foreach (object pLineObj in aObjsTemp)
                            {
                                try
                                {
                                    aALTemp.Add((AcadLine)pLineObj);
                                }
                                catch { }
                            }
                            // The beam row takes the start and end points, handle, length and
                            // angle of the first straight segment only. Later segments add nothing
                            // to the row.
                            pPLine = (AcadLine)aALTemp[0];
                            getEndPtsLine(pPLine, out Temp0, out Temp1);

                            // The points are copied into Pt0 and Pt1 because those arrays also
                            // feed the label position after the branch.
                            Pt0[0] = Temp0[0];
                            Pt0[1] = Temp0[1];
                            Pt0[2] = Temp0[2];

                            Pt1[0] = Temp1[0];
                            Pt1[1] = Temp1[1];
                            Pt1[2] = Temp1[2];


                            pLineRow = ProESTMDI.ME.dsbuildingDBase.LINE.AddLINERow("Beam", Pt0[0], Pt0[1], Pt0[2], Pt1[0], Pt1[1], Pt1[2], "", LN, pPLine.Handle, pPLine.Length, 0, 0, 0, "", "", "", "", "", pPLine.Angle, 0, 0, 0, 0, false, false, true);


                            if (ExternalCall)
                            {
                                SetBeamSupports(ProESTMDI.ME.dsbuildingDBase.BEAM.AddBEAMRow(pFloorRow, "Line", pLineRow.ID, pLineRow.LN, pFloorRow.BLF, pFloorRow.BLT, pLineRow.L, pFloorRow.BT,
                                "", 0, 0, 0, 0, 0, "", "", "", "", "", 0, pOR.RFBeams, 0, 0, 0, false, false, true, false, false, pFloorRow.BLT - pFloorRow.BLF));
                            }
                            // The exploded segments and the source polyline are deleted once the
                            // rows are made, so the drawing keeps only the text for that beam.
                            foreach (AcadLine pRowObj in aObjsTemp)
                            {
                                pRowObj.Delete();
                            }
                            pPlines.Delete();
                        }
                        else if (applineObj.ObjectName == "AcDbLine")
                        {
                            pPLine = (AcadLine)applineObj;
                            // Moving the line off the scratch pad layer means the next run's layer
                            // filter will not select it again. Deleting a polyline has the same
                            // effect.
                            pPLine.Layer = "AEC_BeamCL";

                            // Replaces the arrays created at the start with the line's own start
                            // and end points.
                            Pt0 = (double[])pPLine.StartPoint;
                            Pt1 = (double[])pPLine.EndPoint;

                            pLineRow = ProESTMDI.ME.dsbuildingDBase.LINE.AddLINERow("Beam", Pt0[0], Pt0[1], Pt0[2], Pt1[0], Pt1[1], Pt1[2], "", LN, pPLine.Handle, pPLine.Length, 0, 0, 0, "", "", "", "", "", pPLine.Angle, 0, 0, 0, 0, false, false, true);

                            if (ExternalCall)
                            {
                                SetBeamSupports(ProESTMDI.ME.dsbuildingDBase.BEAM.AddBEAMRow(pFloorRow, "Line", pLineRow.ID, pLineRow.LN, pFloorRow.BLF, pFloorRow.BLT, pLineRow.L, pFloorRow.BT,
                                "", 0, 0, 0, 0, 0, "", "", "", "", "", 0, pOR.RFBeams, 0, 0, 0, false, false, true, false, false, pFloorRow.BLT - pFloorRow.BLF));
                            }
                        }
                        else if (applineObj.ObjectName == "AcDbArc")
                        {
                            pArc = (AcadArc)applineObj;
                            pArc.Layer = "AEC_BeamCL";

                            Pt0 = (double[])pArc.StartPoint;
                            Pt1 = (double[])pArc.EndPoint;
                            double[] dCenterBV = (double[])pArc.Center;

                            // An arc row stores its centre, radius, start and end angles (in
                            // radians, as AutoCAD gives them) and arc length, not its end points.
                            pArcRow = ProESTMDI.ME.dsbuildingDBase.ARC.AddARCRow("Beam", pArc.StartAngle, pArc.EndAngle, pArc.Radius, dCenterBV[0], dCenterBV[1], dCenterBV[2], "", LN, pArc.Handle, pArc.ArcLength, 0, 0, 0, "", "", "", "", "", 0, 0, 0, 0, 0, false, false, true);

                            if (ExternalCall)
                            {
                                SetBeamSupports(ProESTMDI.ME.dsbuildingDBase.BEAM.AddBEAMRow(pFloorRow, "Arc", pArcRow.ID, pArcRow.LN, pFloorRow.BLF, pFloorRow.BLT, pArcRow.L, pFloorRow.BT,
                                "", 0, 0, 0, 0, 0, "", "", "", "", "", 0, pOR.RFBeams, 0, 0, 0, false, false, true, false, false, pFloorRow.BLT - pFloorRow.BLF));
                            }
                        }

                        // The label sits at the midpoint of the straight chord between the end
                        // points, shifted 0.3 drawing units in x and y, with z set to 0. For
                        // example, a line from (0,0) to (10,4) gets its text at (5.3, 2.3). For an
                        // arc this point lies on the chord, not on the curve.
                        MidPt = new double[3] { (Pt0[0] + Pt1[0]) / 2 + 0.3, (Pt0[1] + Pt1[1]) / 2 + 0.3, 0 };

                        ProESTPlus.PEDefaults.OptionsRow pOptionRow = (ProESTPlus.PEDefaults.OptionsRow)ProESTMDI.ME.dsDefaults.Options.Rows[0];

                        // New text goes on the active layer, so switching from the scratch pad
                        // here puts the labels on AEC_BeamCL.
                        objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_BeamCL");

                        GetAcadStatus(ref objACAD);

                        if (applineObj.ObjectName == "AcDbLine")
                        {
                            // Rotating about the insertion point by the line's angle makes the
                            // text run along the beam.
                            objACAD.ActiveDocument.ModelSpace.AddText(LN, MidPt, pOptionRow.TextSize).Rotate(MidPt, pPLine.Angle);
                        }
                        else if (applineObj.ObjectName == "AcDbArc")
                        {
                            // An arc's label is turned by the arc's start angle.
                            objACAD.ActiveDocument.ModelSpace.AddText(LN, MidPt, pOptionRow.TextSize).Rotate(MidPt, pArc.StartAngle);
                        }
                        else if (applineObj.ObjectName == "AcDbPolyline")
                        {
                            // The polyline's segments have already been deleted, so its label
                            // stays horizontal.
                            objACAD.ActiveDocument.ModelSpace.AddText(LN, MidPt, pOptionRow.TextSize).Rotate(MidPt, 0);
                        }

                    } // For All AcadLines in the Selection Set

                }
            }
            catch
            {
                throw;
            }
        }

        /// <summary>
        /// The new beam's direction in degrees (0 to 360) and, at each end, the width along the
        /// beam of the column (its outline) or else the wall (its thickness) the end stands on;
        /// 0 at a free end.
        /// </summary>
        private static void SetBeamSupports(BuildingDBase.BEAMRow drBeam)
        {
            // The angle is kept in degrees on the row and converted to radians, degrees times PI
            // over 180, for the width calculation.
            drBeam.AngleinDeg = TerrainLib.MathFunctions.GetAngleinDegreesOfLine2D(drBeam.StartPoint, drBeam.EndPoint);
            // A start column is used in preference to a start wall, because SupportWidthAlong
            // checks the column first.
            drBeam.StaringSupprotWidth = SupportWidthAlong(drBeam.StartColumn, drBeam.StartingSupport, drBeam.AngleinDeg * PI / 180);
            drBeam.EndingSupprotWidth = SupportWidthAlong(drBeam.EndColumn, drBeam.EndingSupport, drBeam.AngleinDeg * PI / 180);
        }

        private static double SupportWidthAlong(BuildingDBase.COLRow drCol, BuildingDBase.WALLRow drWall, double Angle)
        {
            if (drCol != null)
            {
                // A round column is as wide as its diameter along any beam.
                if (drCol.PLINERow.IsRound) return drCol.PLINERow.Diameter;
                // Coordinates are read as x,y pairs. Each vertex is projected onto the beam's
                // direction (cos, sin), and the spread between the smallest and largest projection
                // is the width the beam crosses. For a 0.4 by 0.6 rectangle at the origin, a 0°
                // beam gives projections 0, 0.4, 0.4, 0, so the width is 0.4. A 90° beam gives
                // 0.6.
                double[] xy = drCol.PLINERow.Coordinates;
                double Min = double.MaxValue, Max = double.MinValue;
                for (int i = 0; i < xy.Length; i += 2)
                {
                    double d = xy[i] * Math.Cos(Angle) + xy[i + 1] * Math.Sin(Angle);
                    Min = Math.Min(Min, d);
                    Max = Math.Max(Max, d);
                }
                return Max - Min;
            }
            if (drWall != null)
                return drWall.B / Math.Abs(Math.Sin(TerrainLib.MathFunctions.GetAngleinRadiansOfLine2D(drWall.StartPoint, drWall.EndPoint) - Angle));
            return 0;
        }
        #endregion
    }
}
