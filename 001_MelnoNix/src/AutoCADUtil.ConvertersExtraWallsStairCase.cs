using System;
using System.Collections.Generic;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;

namespace MelnoNix
{
    /// <summary>
    /// Members that the other pieces call and no piece held: the wait for AutoCAD, small
    /// conversions from table rows and coordinates to entities, on-screen selection with a
    /// message, extra walls, sunshade facings, and the 2D/BBS entry points for beams.
    /// </summary>
    public partial class AutoCADUtil
    {
        /// <summary>
        /// Waits until AutoCAD is there (the loader may still be starting it) and idle, polling
        /// for up to a minute: a busy AutoCAD rejects calls ("call was rejected by callee",
        /// "retry later") until it is done. True when it answers; false when it never did, or at
        /// once when it has gone (the server is unavailable).
        /// </summary>
        public static bool GetAcadStatus(ref IAcadApplication objACAD)
        {
            for (int Try = 0; Try < 600; Try++)
            {
                try
                {
                    if (objACAD != null && objACAD.ActiveDocument != null)
                        return true;
                }
                catch (System.Runtime.InteropServices.COMException exp)
                {
                    if (exp.ErrorCode != unchecked((int)0x80010001) && exp.ErrorCode != unchecked((int)0x8001010A))
                        return false;
                }
                System.Threading.Thread.Sleep(100);
            }
            return false;
        }

        /// <summary>Start and end point of a line.</summary>
        public static void getEndPtsLine(AcadLine Line, out double[] StartPt, out double[] EndPt)
        {
            StartPt = (double[])Line.StartPoint;
            EndPt = (double[])Line.EndPoint;
        }

        /// <summary>
        /// Lets the user pick entities one by one on screen; only those of the FilterName type
        /// ("Line" picks AcDbLine) go into the named set. Esc ends the picking.
        /// </summary>
        public static void SelectEntitiesOnScreenWithMsg(ref IAcadApplication objACAD, ref AcadSelectionSet SelSet, string SelectionSetName, string FilterName, string Message)
        {
            try
            {
                objACAD.ActiveDocument.SelectionSets.Item(SelectionSetName).Delete();
            }
            catch { }
            SelSet = objACAD.ActiveDocument.SelectionSets.Add(SelectionSetName);
            Top_View(ref objACAD);
            while (true)
            {
                object Picked, PickedPt;
                try
                {
                    objACAD.ActiveDocument.Utility.GetEntity(out Picked, out PickedPt, "Select " + FilterName + Message + " (Esc when done)");
                }
                catch
                {
                    break;
                }
                AcadEntity Ent = Picked as AcadEntity;
                if (Ent != null && string.Equals(Ent.ObjectName, "AcDb" + FilterName, StringComparison.OrdinalIgnoreCase))
                    SelSet.AddItems(new AcadEntity[] { Ent });
            }
        }

        /// <summary>
        /// Gives an outer boundary segment its facing. The boundary runs counter-clockwise along
        /// the outer face of the external columns, so the building lies to the left of the
        /// segment; the external wall centre line is the segment moved inwards by half the largest
        /// column size, on AEC_ExtWallCL, with the facing (Front/Right/Back/Left) as XData
        /// "SunShade". LineSeg then refers to that centre line.
        /// </summary>
        public static void SetDirectionsToSunshade(ref IAcadApplication objACAD, ref AcadLine LineSeg, ref double ColumnMaxSize, string Direction)
        {
            double[] Sp, Ep;
            getEndPtsLine(LineSeg, out Sp, out Ep);
            double Angle = LineSeg.Angle;
            double Dx = -Math.Sin(Angle) * ColumnMaxSize / 2;
            double Dy = Math.Cos(Angle) * ColumnMaxSize / 2;
            GetAcadStatus(ref objACAD);
            AcadLine WallLine = objACAD.ActiveDocument.ModelSpace.AddLine(new double[] { Sp[0] + Dx, Sp[1] + Dy, Sp[2] }, new double[] { Ep[0] + Dx, Ep[1] + Dy, Ep[2] });
            WallLine.Layer = "AEC_ExtWallCL";
            WallLine.SetXData(new short[] { 1001, 1000 }, new object[] { "SunShade", Direction });
            LineSeg.Delete();
            LineSeg = WallLine;
        }

        /// <summary>
        /// Turns every circle on Layer inside the window into a closed two-bulge polyline on the
        /// same layer (ConvertCircle_to_PolyLine); the circles are deleted.
        /// </summary>
        public static void ConvertCirclesToLWPolylines(ref IAcadApplication objACAD, ref AcadSelectionSet SelSet, string Layer, object TopLeftPoint, object BottomRightPoint)
        {
            short[] FilterType = new short[] { 8, 0 };
            object[] FilterData = new object[] { Layer, "Circle" };
            GetAcadStatus(ref objACAD);
            SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref SelSet, "SELSETCircles", FilterType, FilterData, TopLeftPoint, BottomRightPoint, AcSelect.acSelectionSetCrossing);
            List<AcadEntity> Circles = new List<AcadEntity>();
            foreach (AcadEntity Ent in SelSet)
                Circles.Add(Ent);
            foreach (AcadEntity Circle in Circles)
            {
                AcadEntity Ent = Circle;
                AcadLWPolyline Poly = null;
                ConvertCircle_to_PolyLine(ref objACAD, ref Poly, ref Ent);
                Poly.Layer = Layer;
            }
        }

        /// <summary>
        /// Closed polygon between two parallel lines of the same direction: start and end of the
        /// first, then end and start of the second.
        /// </summary>
        public static AcadLWPolyline DynamicPolygon(ref IAcadApplication objACAD, AcadLine Line1, AcadLine Line2)
        {
            double[] A = (double[])Line1.StartPoint, B = (double[])Line1.EndPoint;
            double[] C = (double[])Line2.EndPoint, D = (double[])Line2.StartPoint;
            GetAcadStatus(ref objACAD);
            AcadLWPolyline Poly = objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(new double[] { A[0], A[1], B[0], B[1], C[0], C[1], D[0], D[1] });
            Poly.Closed = true;
            Poly.Elevation = A[2];
            return Poly;
        }

        /// <summary>Closed polyline through the x,y pairs of Coords.</summary>
        public static AcadLWPolyline Convert2DCoordinatesToAcadLWPolyLine(ref IAcadApplication objACAD, double[] Coords)
        {
            AcadLWPolyline Poly = objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(Coords);
            Poly.Closed = true;
            return Poly;
        }

        /// <summary>Arc of an ARC row: centre (CX, CY, CZ), radius R, angles SA to EA.</summary>
        public static AcadArc ConvertARCRowToAcadArc(ref IAcadApplication objACAD, ref BuildingDBase.ARCRow drArc)
        {
            return objACAD.ActiveDocument.ModelSpace.AddArc(new double[] { drArc.CX, drArc.CY, drArc.CZ }, drArc.R, drArc.SA, drArc.EA);
        }

        /// <summary>
        /// The row's closed outline (see the two-argument form) at the member's bottom level
        /// LevelFrom; the caller extrudes it up to LevelTo.
        /// </summary>
        public static AcadLWPolyline ConvertPLineRowToAcadLWPolyline(ref IAcadApplication objACAD, ref BuildingDBase.PLINERow drPoly, double LevelFrom, double LevelTo)
        {
            AcadLWPolyline Poly = ConvertPLineRowToAcadLWPolyline(ref objACAD, ref drPoly);
            Poly.Elevation = LevelFrom;
            return Poly;
        }

        /// <summary>The same outline left open, for paths such as railings.</summary>
        public static AcadLWPolyline ConvertPLineRowToAcadLWPolylineUnclosed(ref IAcadApplication objACAD, ref BuildingDBase.PLINERow drPoly, double LevelFrom, double LevelTo)
        {
            AcadLWPolyline Poly = ConvertPLineRowToAcadLWPolyline(ref objACAD, ref drPoly, LevelFrom, LevelTo);
            Poly.Closed = false;
            return Poly;
        }

        /// <summary>
        /// Block BN at InsPt holding the bar shape: a polyline through the x,y pairs of BarPts,
        /// as wide as the bar.
        /// </summary>
        public static void RebarShapeOnBlock(double[] InsPt, string BN, double[] BarPts, double BarDia)
        {
            AcadBlock Block = Program.objACAD.ActiveDocument.Blocks.Add(InsPt, BN);
            AcadLWPolyline Bar = Block.AddLightWeightPolyline(BarPts);
            Bar.ConstantWidth = BarDia;
        }

        /// <summary>Slab panel schedule (BBS) without a pickup point: drawn from the origin.</summary>
        public static void Draw2DandBBS(ReportMode reportMode, BuildingDBase.SlabPitsRow drSlbPit, string FileName, double MaxLength)
        {
            Draw2DandBBS(reportMode, drSlbPit, FileName, MaxLength, new double[3], new double[3]);
        }

        #region Draw Extra Walls
        /// <summary>
        /// Lets the user draw extra walls on the scratch pad layer, then moves each line or arc
        /// (each segment of a polyline) to AEC_IntWallCL with a LINE/ARC row "Ex.Wall n" and a
        /// label. With ExternalCall, CurrentFloor is an FD row ID and each wall also gets a WALL
        /// row on that floor, from the column bottom to the beam bottom, as thick as the beams.
        /// </summary>
        public static void DrawExtraWalls(ref IAcadApplication objACAD, string CurrentFloor, object TopLeftPoint, object BottomRightPoint, bool ExternalCall)
        {
            try
            {
                ManagerLayer(ref objACAD, "IntWallCL", AcColor.acWhite, Program.TopLeftPoint, Program.BottomRightPoint);
                BuildingDBase.FDRow pFloorRow = null;
                if (ExternalCall)
                    pFloorRow = ProESTMDI.ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(CurrentFloor));
                ProESTPlus.PEDefaults.OptionsRow pOR = ProESTMDI.ME.dsDefaults.Options[0];

                Top_View(ref objACAD);
                GetAcadStatus(ref objACAD);
                ManagerLayer(ref objACAD, "ScratchPad", AcColor.acMagenta, TopLeftPoint, BottomRightPoint);
                objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_ScratchPad");
                PEWizard.sMsgBox("Do not press OK/Close this Dialogbox until editing your drawing." + System.Environment.NewLine + "Current Step: Draw extra wall lines.");
                GetAcadStatus(ref objACAD);

                AcadSelectionSet pSSet = null;
                SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref pSSet, "SELSETTemp", new short[] { 8 }, new object[] { "AEC_ScratchPad" }, null, null, AcSelect.acSelectionSetAll);

                // Numbering carries on from the highest "Ex.Wall n" in the LINE and ARC tables.
                int WallCount = 0;
                List<System.Data.DataRow> Named = new List<System.Data.DataRow>();
                foreach (System.Data.DataRow Row in ProESTMDI.ME.dsbuildingDBase.LINE.Rows) Named.Add(Row);
                foreach (System.Data.DataRow Row in ProESTMDI.ME.dsbuildingDBase.ARC.Rows) Named.Add(Row);
                foreach (System.Data.DataRow Row in Named)
                {
                    int Nr;
                    string Name = Convert.ToString(Row["LN"]);
                    if (Name.StartsWith("Ex.Wall ") && int.TryParse(Name.Substring(8), out Nr) && Nr > WallCount)
                        WallCount = Nr;
                }

                List<AcadEntity> Drawn = new List<AcadEntity>();
                foreach (AcadEntity Ent in pSSet)
                    Drawn.Add(Ent);
                foreach (AcadEntity Ent in Drawn)
                {
                    if (Ent.ObjectName == "AcDbPolyline")
                    {
                        object[] Segments = (object[])((AcadLWPolyline)Ent).Explode();
                        Ent.Delete();
                        foreach (object Segment in Segments)
                            AddExtraWall(ref objACAD, (AcadEntity)Segment, ++WallCount, pFloorRow, pOR.TextSize);
                    }
                    else if (Ent.ObjectName == "AcDbLine" || Ent.ObjectName == "AcDbArc")
                    {
                        AddExtraWall(ref objACAD, Ent, ++WallCount, pFloorRow, pOR.TextSize);
                    }
                }
            }
            catch
            {
            }
        }

        private static void AddExtraWall(ref IAcadApplication objACAD, AcadEntity Ent, int WallNr, BuildingDBase.FDRow pFloorRow, double TextSize)
        {
            string LN = "Ex.Wall " + WallNr;
            double[] Pt0, Pt1;
            double TextAngle;
            int RID;
            double Length;
            string Tbl;
            Ent.Layer = "AEC_IntWallCL";
            if (Ent.ObjectName == "AcDbArc")
            {
                AcadArc Arc = (AcadArc)Ent;
                Pt0 = (double[])Arc.StartPoint;
                Pt1 = (double[])Arc.EndPoint;
                double[] Center = (double[])Arc.Center;
                BuildingDBase.ARCRow drArc = ProESTMDI.ME.dsbuildingDBase.ARC.AddARCRow("Wall", Arc.StartAngle, Arc.EndAngle, Arc.Radius, Center[0], Center[1], Center[2], "", LN, Arc.Handle, Arc.ArcLength, 0, 0, 0, "", "", "", "", "", 0, 0, 0, 0, 0, false, false, true);
                RID = Convert.ToInt32(drArc.ID);
                Length = drArc.L;
                Tbl = "Arc";
                TextAngle = Arc.StartAngle;
            }
            else
            {
                AcadLine Line = (AcadLine)Ent;
                getEndPtsLine(Line, out Pt0, out Pt1);
                BuildingDBase.LINERow drLine = ProESTMDI.ME.dsbuildingDBase.LINE.AddLINERow("Wall", Pt0[0], Pt0[1], Pt0[2], Pt1[0], Pt1[1], Pt1[2], "", LN, Line.Handle, Line.Length, 0, 0, 0, "", "", "", "", "", Line.Angle, 0, 0, 0, 0, false, false, true);
                RID = drLine.ID;
                Length = drLine.L;
                Tbl = "Line";
                TextAngle = Line.Angle;
            }
            if (pFloorRow != null)
            {
                BuildingDBase.WALLRow drWall = ProESTMDI.ME.dsbuildingDBase.WALL.NewWALLRow();
                drWall.FDRow = pFloorRow;
                drWall.Tbl = Tbl;
                drWall.RID = RID;
                drWall.WN = LN;
                drWall.L = Length;
                drWall.LF = pFloorRow.CLF;
                drWall.LT = pFloorRow.BLF;
                drWall.Ht = pFloorRow.BLF - pFloorRow.CLF;
                drWall.B = pFloorRow.BT;
                drWall.ACT = true;
                ProESTMDI.ME.dsbuildingDBase.WALL.AddWALLRow(drWall);
            }
            // Label at the chord midpoint, nudged 0.3 so it does not sit on the wall.
            double[] MidPt = new double[3] { (Pt0[0] + Pt1[0]) / 2 + 0.3, (Pt0[1] + Pt1[1]) / 2 + 0.3, 0 };
            objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_IntWallCL");
            GetAcadStatus(ref objACAD);
            objACAD.ActiveDocument.ModelSpace.AddText(LN, MidPt, TextSize).Rotate(MidPt, TextAngle);
        }
        #endregion

        #region 2D detailing and BBS of beams
        /// <summary>
        /// Elevation, sections and bar shapes of one beam at UCS (CAD2D), or its rows in the open
        /// beam schedule (BBS), through RebarBeams2D. Bars come from the beam's final detailing
        /// ("n#dia" in mm), the stirrup from its shear design ("2L#8@150") or the minimum stirrup
        /// of the beam options; cover from the beam options; the bars crank at a quarter span.
        /// A beam that is not active or not detailed is skipped.
        /// </summary>
        public static void DrawRebarBeam2DPolygon(ReportMode reportMode, BuildingDBase.BEAMRow drBeam, double[] UCS)
        {
            try
            {
                if (!drBeam.ACT || drBeam.GetBeamFinalDetailingRows().Length == 0)
                    return;
                DBOptions.GeneralRow drGen = ProESTMDI.ME.dsReBarOptions.General[0];
                DBOptions.BeamSpecRow drBeamSpec = ProESTMDI.ME.dsReBarOptions.BeamSpec[0];
                DBOptions.UnitSystemBeamSpecRow drUnit = ProESTMDI.ME.dsReBarOptions.UnitSystemBeamSpec[0];
                double SF = ProESTMDI.ME.dsReBarOptions.Col2DScaling[0].SF;

                BuildingDBase.BeamFinalDetailingRow drFinal = drBeam.GetBeamFinalDetailingRows()[0];
                string[] TopBars = drFinal.TR.Split(new char[] { '#', '-' }, StringSplitOptions.RemoveEmptyEntries);
                double MainBarDia = Convert.ToDouble(TopBars[1]) / 1000 * SF;

                double StirrupDia = drBeamSpec.MinDiaBar / 1000.0;
                try
                {
                    BuildingDBase.BeamShearDesignResultsRow drShear = drBeam.GetBeamMemberRows()[0].GetBeamShearDesignResultsRows()[0];
                    string[] Stirrup = drShear.SSPrvd.Split(new char[] { 'L', '#', '@' }, StringSplitOptions.RemoveEmptyEntries);
                    if (Stirrup[0] != "---")
                        StirrupDia = Convert.ToDouble(Stirrup[1]) / 1000;
                }
                catch { }
                double StirrupBarDia = StirrupDia * SF;

                double CoverMain = GARDENIA.UnitSystems.ConvertLength(drBeamSpec.MinCover, (GARDENIA.UnitSystems.LengthUnits)drUnit.L_MinCover, GARDENIA.UnitSystems.LengthUnits.m).value * SF;
                // The hook's straight leg is a number of stirrup diameters (the general options').
                int AnchorL;
                double HookAngle;
                HookValAngle(Convert.ToInt32(drBeamSpec.PrfHook), drGen, out AnchorL, out HookAngle);

                double Width = drBeam.B * SF;
                double Height = drBeam.D * SF;
                double Length = drBeam.L * SF;
                // The crank drops from the top to the bottom bar layer.
                double De = Height - 2 * CoverMain - 2 * StirrupBarDia - MainBarDia;
                string BN = drBeam.BN.ToString();
                RebarBeams2D(UCS, CoverMain, MainBarDia, StirrupBarDia, HookAngle * 180 / PI, AnchorL * StirrupBarDia,
                    Width, Height, Length, drBeam.LF, SF, drFinal, drBeam, Length, De, 0.25, ref BN, reportMode);
            }
            catch
            {
            }
        }

        /// <summary>
        /// All beams of all floors: in CAD2D from a point the user picks, one row of beams per
        /// floor, one SF apart; in BBS into the open beam schedule.
        /// </summary>
        public static void DrawRebar2DBeams(ReportMode reportMode)
        {
            double SF = ProESTMDI.ME.dsReBarOptions.Col2DScaling[0].SF;
            double[] Pt = new double[3];
            if (reportMode == ReportMode.CAD2D)
                Pt = (double[])Program.objACAD.ActiveDocument.Utility.GetPoint(System.Reflection.Missing.Value, "Pick draw position on your drawing");
            int j = 0;
            foreach (BuildingDBase.FDRow CurFloorRow in ProESTMDI.ME.dsbuildingDBase.FD.Rows)
            {
                int i = 0;
                foreach (BuildingDBase.BEAMRow CurBeamRow in CurFloorRow.GetBEAMRows())
                {
                    DrawRebarBeam2DPolygon(reportMode, CurBeamRow, new double[] { Pt[0] + i * SF, Pt[1] + j * SF, Pt[2] });
                    i++;
                }
                j++;
            }
        }
        #endregion

        #region Add StairCase
        /// <summary>
        /// Adds one staircase to the floor from flight lines the user picks (Esc ends the
        /// picking). Each flight keeps or gets its LINE row ("StairCase", on AEC_StairCaseLines)
        /// and a StairCase row of the floor in the next group: from the floor's column bottom to
        /// its top, in risers of at most the standard riser height, with the standard tread, a
        /// 1.0 wide flight and a 0.15 thick waist slab, a railing on the right side (its landing
        /// posts a standard tread apart). The rows are then edited in the level manager.
        /// </summary>
        public static void AddStairCase(ref IAcadApplication objACAD, BuildingDBase.FDRow drFloor)
        {
            ProESTPlus.PEDefaults.OptionsRow drOptions = ProESTMDI.ME.dsDefaults.Options[0];
            BuildingDBase dsBuilding = ProESTMDI.ME.dsbuildingDBase;
            GetAcadStatus(ref objACAD);
            ManagerLayer(ref objACAD, "StairCaseLines", AcColor.acYellow, Program.TopLeftPoint, Program.BottomRightPoint);
            Top_View(ref objACAD);

            // Groups are numbered; the new staircase takes the next number.
            int Group = 0;
            foreach (BuildingDBase.StairCaseRow Row in dsBuilding.StairCase.Rows)
            {
                int Nr;
                if (!Row.IsNull("GP") && int.TryParse(Row.GP.Trim(), out Nr) && Nr > Group)
                    Group = Nr;
            }
            Group++;

            double Height = drFloor.CLT - drFloor.CLF;
            double Steps = Math.Max(1, Math.Ceiling(Math.Round(Height / drOptions.StdRaiserHt, 6)));
            int Flight = 0;
            while (true)
            {
                object Picked, PickedPt;
                try
                {
                    objACAD.ActiveDocument.Utility.GetEntity(out Picked, out PickedPt, "Select staircase flight line (Esc when done)");
                }
                catch
                {
                    break;
                }
                AcadEntity Ent = Picked as AcadEntity;
                if (Ent == null || Ent.ObjectName != "AcDbLine")
                    continue;
                AcadLine Line = (AcadLine)Ent;
                Line.Layer = "AEC_StairCaseLines";
                BuildingDBase.LINERow[] Found = (BuildingDBase.LINERow[])dsBuilding.LINE.Select("H='" + Line.Handle + "'");
                BuildingDBase.LINERow drLine;
                Flight++;
                if (Found.Length > 0)
                {
                    drLine = Found[0];
                }
                else
                {
                    double[] Sp, Ep;
                    getEndPtsLine(Line, out Sp, out Ep);
                    drLine = dsBuilding.LINE.AddLINERow("StairCase", Sp[0], Sp[1], Sp[2], Ep[0], Ep[1], Ep[2], "", "Flight" + Flight + " Of StairCase " + Group, Line.Handle, Line.Length, 0, 0, 0, "", "", "", "", "", Line.Angle, 0, 0, 0, 0, false, false, true);
                }
                BuildingDBase.StairCaseRow drStair = dsBuilding.StairCase.NewStairCaseRow();
                drStair.FDRow = drFloor;
                drStair.LINERow = drLine;
                drStair.SCN = "StairCase " + Group + " Flight" + Flight;
                drStair.GP = Group.ToString();
                drStair.LF = drFloor.CLF;
                drStair.LT = drFloor.CLT;
                drStair.NoOfSteps = (int)Steps;
                drStair.R = Math.Round(Height / Steps, 4);
                drStair.T = drOptions.TreadWidth;
                drStair.FL = drLine.L;
                drStair.LW = 1.0;
                drStair.FW = 1.0;
                drStair.WSW = 1.0;
                drStair.WST = 0.15;
                drStair.Space = 0.05;
                drStair.WSpace = drOptions.TreadWidth;
                drStair.Side = "Right Side";
                drStair.Post = "Continuous";
                drStair.WReq = true;
                dsBuilding.StairCase.AddStairCaseRow(drStair);
            }
        }
        #endregion
    }
}
