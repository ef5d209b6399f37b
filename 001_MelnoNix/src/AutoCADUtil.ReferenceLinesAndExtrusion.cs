/*
 * Builds reference lines and solids in an AutoCAD drawing through the COM interop API. For closed
 * outlines found in a window, it draws a pair of green X-Lines through each region centroid and
 * turns them to match the outline's first edges. SetReferenceLines clips every X-Line in the
 * window against a rectangle offset from the stored capture corners, keeps the clipped pieces as
 * red lines and erases the X-Lines. Other helpers move an entity in the model space draw order
 * through the sort table. The extrude helpers lift a region from a polyline to one level and
 * extrude it to another, either straight into model space or into a new block that is then
 * inserted in place.
 */
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using System;

namespace MelnoNix
{
    /// <summary>Establece una serie de procedimientos que hacen inteligible la manipulacion de AutoCAD desde visual studio 2010</summary>
    public partial class AutoCADUtil
    {

        #region "X-Lines on Columns"

        /// <summary>Coloca en el Layer "0" las X-Lines creadas por el interceptado de los POLYLINES de AEC_Column y LWPOLYLINE con la Regiones creadas por estos propietyo a su vez atravesado todas las X-Lines pertinentes por cada columna.</summary>
        /// <param name="objACAD">Referencia a AutoCAD</param>
        /// <param name="FilterType">Tipos de filtro a aplicar</param>
        /// <param name="FilterData">Tipos de entidades a filtrar</param>
        /// <param name="TopLeftPoint">Esquina superior izquierda de la zona capturada</param>
        /// <param name="BottomRightPoint">Esquina inferior derecha de la zona capturada</param>
        public static void SetXLinesThroughClosedPolyLines(ref IAcadApplication objACAD, short[] FilterType, object[] FilterData, object TopLeftPoint, object BottomRightPoint)
        {
            // For each closed outline selected in the window, builds two X-Lines through its
            // region centroid: the first along the outline's first edge, the second along its
            // second edge or square to the first. Groups in the window are deleted first. The
            // X-Lines go on the first layer of the Layers collection, which is made active before
            // the loop. Any exception is rethrown to the caller.
            try
            {
                AcadSelectionSet objSelectionSALB = null;
                object[] objReturns = null;
                AcadRegion objRegion;
                // Filled from the region's Centroid; only the first two values, X and Y, are read.
                double[] dCentroidPoint = new double[2];
                // The two points that define the first X-Line: the centroid at Z 0, and a point
                // one unit further along X, so the X-Line starts horizontal.
                double[] dFristCentroidsXLIne = new double[3];
                double[] dSecondCentroidsXLIne = new double[3];
                AcadXline objXline;
                AcadXline objXline2;
                AcadEntity[] aCadEdit = new AcadEntity[1];
                object[] objReturnsLines = null;
                AcadLine objLine;
                AcadLWPolyline PolyOut;
                AcadEntity objEty;
                // Limits the curved-column message to one showing per call.
                bool bOnce = false;
                GetAcadStatus(ref objACAD);
                DeleteGroups(ref objACAD, TopLeftPoint, BottomRightPoint);
                GetAcadStatus(ref objACAD);
                #region Select Entities
                // Each selected item is cast to AcadLWPolyline below, so the filter must yield
                // only lightweight polylines.
                SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref objSelectionSALB, "SELSET", FilterType, FilterData, TopLeftPoint, BottomRightPoint, AcSelect.acSelectionSetCrossing);
                #endregion
                objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item(0);
                for (int iCounter = 0; iCounter < objSelectionSALB.Count; iCounter++)
                {
                    PolyOut = ((AcadLWPolyline)objSelectionSALB.Item(iCounter));
                    // Setting the elevation to 0 keeps the region, its centroid and the X-Lines in
                    // the Z 0 plane.
                    PolyOut.Elevation = 0.0;
                    System.GC.Collect();
                    // Open outlines are skipped, since a region needs a closed boundary.
                    if (PolyOut.Closed)
                    {
                        GetAcadStatus(ref objACAD);
                        aCadEdit[0] = objSelectionSALB.Item(iCounter);

                        // The exploded segments are read only for their edge angles and are
                        // deleted at the end of this block.
                        objReturnsLines = (object[])(PolyOut.Explode());
                        // AddRegion takes an entity array, hence the one-slot aCadEdit holding the
                        // current polyline; only the first region returned is used.
                        objReturns = (object[])objACAD.ActiveDocument.ModelSpace.AddRegion(aCadEdit);
                        objRegion = (AcadRegion)objReturns[0];
                        dCentroidPoint = (double[])objRegion.Centroid;
                        dFristCentroidsXLIne[0] = dCentroidPoint[0];
                        dFristCentroidsXLIne[1] = dCentroidPoint[1];
                        dFristCentroidsXLIne[2] = 0.0;
                        // Example: centroid (10, 5) gives points (10, 5, 0) and (11, 5, 0), an
                        // X-Line along +X.
                        dSecondCentroidsXLIne[0] = dCentroidPoint[0] + 1;
                        dSecondCentroidsXLIne[1] = dCentroidPoint[1];
                        dSecondCentroidsXLIne[2] = 0.0;
                        GetAcadStatus(ref objACAD);
                        objXline = objACAD.ActiveDocument.ModelSpace.AddXline(dFristCentroidsXLIne, dSecondCentroidsXLIne);
                        objXline.color = ACAD_COLOR.acGreen;
                        // The copy starts on the same horizontal line with the same colour and is
                        // rotated separately below.
                        objXline2 = (AcadXline)objXline.Copy();
                        objEty = (AcadEntity)objReturnsLines[0];
                        // Only the first segment decides this branch: when the first edge is an
                        // arc, there is no straight edge angle to follow.
                        if (objEty.ObjectName == "AcDbArc")
                        {
                            GetAcadStatus(ref objACAD);
                            if (bOnce == false)
                            {

                                PEWizard.iMsgBox("Some columns are curved and therefore " + Program.Version + " may not rotate X-Lines suiting to orientation your project." + Environment.NewLine + "This may have to be done manually."); ;
                            }
                            // A rotation by 0 leaves the first X-Line horizontal, and the second
                            // gets a quarter turn, giving a fixed axis-aligned cross.
                            objXline.Rotate(dFristCentroidsXLIne, 0.0);
                            objXline2.Rotate(dFristCentroidsXLIne, Math.PI / 2.0);
                            bOnce = true;
                        }
                        else
                        {
                            GetAcadStatus(ref objACAD);
                            // Rotate turns the X-Line by the given angle about the centroid from
                            // its horizontal start, so a first edge whose Angle is π/6 sets it to
                            // 30 degrees.
                            objLine = (AcadLine)objReturnsLines[0];
                            #region Rotate
                            // The two X-Lines follow the first two edges of the outline. Outlines
                            // with fewer than two segments make the casts fail; when the second
                            // segment is an arc, the second X-Line is set square to the first.
                            objXline.Rotate(dFristCentroidsXLIne, objLine.Angle);
                            objLine.color = ACAD_COLOR.acGreen;
                            if (objReturnsLines[1] is AcadLine)
                            {
                                objLine = (AcadLine)objReturnsLines[1];
                                objXline2.Rotate(dFristCentroidsXLIne, objLine.Angle);
                            }
                            else
                            {
                                // objLine still holds the first segment here, so the second X-Line
                                // ends up at the first edge's angle plus π/2.
                                objXline2.Rotate(dFristCentroidsXLIne, objLine.Angle + Math.PI / 2.0);
                            }
                            objLine.color = ACAD_COLOR.acGreen;
                            #endregion

                        }
                        // Removes the exploded segments and the temporary region; the two X-Lines
                        // stay.
                        foreach (AcadEntity ety in objReturnsLines)
                        {
                            ety.Delete();
                        }
                        objRegion.Delete();
                        objACAD.ZoomAll();
                    }
                }
                // After all outlines, the view is regenerated and the active layer is assigned to
                // itself.
                GetAcadStatus(ref objACAD);
                objACAD.ActiveDocument.Regen(AcRegenType.acActiveViewport);
                // If the self-assignment throws, the active layer is renamed to "0" instead.
                try
                {
                    objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.ActiveLayer;
                }
                catch
                {
                    objACAD.ActiveDocument.ActiveLayer.Name = "0";
                }
                SW_View(ref objACAD);
            }
            catch (System.Exception e) { throw e; }
        }
        #endregion

        #region "X-Lines Intercept"
        /// <summary>Crea una poliline por la parte exterior del VIEW POINT del objeto "Program.TopLeftPoint" y del "Program.BottomRightPoint" y seguidamente aplica "intercept" sobre ella y las X-Lines</summary>
        /// <param name="objACAD">Referencia a AutoCAD</param>
        /// <param name="TopLeftPoint">Esquina superior izquierda de la zona capturada</param>
        /// <param name="BottomRightPoint">Esquina inferior derecha de la zona capturada</param>
        public static void SetReferenceLines(ref IAcadApplication objACAD, object TopLeftPoint, object BottomRightPoint)
        {
            // Draws a red boundary from a rectangle built on the stored capture corners. Each
            // X-Line in the window is clipped to that boundary as a red line on layer
            // AEC_RefLines, then the X-Lines are erased and overlapping lines removed. The
            // rectangle comes from Program.TopLeftPoint and Program.BottomRightPoint, while both
            // selections use the corners passed in.
            object objAcadLine = null;
            AcadSelectionSet objAcadSelSet = null;
            AcadSelectionSet objAcadSelSet2 = null;
            AcadXline objXLine = null;
            AcadLine objLine;
            double[] dResPoints = null;
            double[] dStart = new double[3];
            double[] dEnd = new double[3];
            short[] FilterType = new short[2];
            object[] FilterData = new object[2];
            System.GC.Collect();
            Top_View(ref objACAD);
            ////CreatePolyLineBorder por el Exterior del Group de Columnas o Columns
            double[] tlp = (double[])Program.TopLeftPoint;
            double[] brp = (double[])Program.BottomRightPoint;

            double[] coordenadasLw = new double[8];

            // Vertices in the order bottom-left, bottom-right, top-right, top-left, stored as flat
            // X,Y pairs. Example: top-left (0, 10) and bottom-right (20, 0) give (0,0), (20,0),
            // (20,10), (0,10).
            coordenadasLw[0] = tlp[0];
            coordenadasLw[1] = brp[1];
            coordenadasLw[2] = brp[0];
            coordenadasLw[3] = brp[1];
            coordenadasLw[4] = brp[0];
            coordenadasLw[5] = tlp[1];
            coordenadasLw[6] = tlp[0];
            coordenadasLw[7] = tlp[1];
            GetAcadStatus(ref objACAD);
            // Added through Program.objACAD, not through the objACAD parameter.
            AcadLWPolyline polyline = Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(coordenadasLw);
            polyline.Closed = true;
            // A copy offset by 0.1 drawing units replaces the source rectangle, which is deleted.
            // The copy stays in the drawing as the red boundary on layer "0", and every X-Line is
            // intersected with it.
            object[] objPolyOffset = ((object[])polyline.Offset(0.1));
            AcadLWPolyline polyOut = (AcadLWPolyline)objPolyOffset[0];
            polyline.Delete();
            polyOut.color = ACAD_COLOR.acRed;
            polyOut.Layer = "0";
            objAcadLine = polyOut;
            #region Select Entities
            GetAcadStatus(ref objACAD);
            // DXF group code 0 filters on entity type, so this set holds the X-Lines crossing the
            // window.
            FilterType = new short[1];
            FilterData = new object[1];
            FilterType[0] = 0;
            FilterData[0] = "Xline";
            SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref objAcadSelSet, "XLINESet", FilterType, FilterData, TopLeftPoint, BottomRightPoint, AcSelect.acSelectionSetCrossing);
            GetAcadStatus(ref objACAD);
            FilterType = new short[2];
            FilterData = new object[2];
            // Group code 8 filters on layer name, so with code 0 this picks LWPolylines on layer
            // AEC_Column.
            FilterType[0] = 8;
            FilterData[0] = "AEC_Column";
            FilterType[1] = 0;
            FilterData[1] = "LWPolyline";
            SelectEntitiesOnScreen_MultipleFilter(ref objACAD, ref objAcadSelSet2, "LWPolylineSet", FilterType, FilterData, TopLeftPoint, BottomRightPoint, AcSelect.acSelectionSetCrossing);
            #endregion  
            GetAcadStatus(ref objACAD);
            ManagerLayer(ref objACAD, "RefLines", AcColor.acRed, TopLeftPoint, BottomRightPoint);
            // When no X-Line is found, the method throws, and the boundary drawn above stays in
            // the drawing.
            if (objAcadSelSet.Count != 0)
            {
                for (int iCounter = 0; iCounter < objAcadSelSet.Count; iCounter++)
                {
                    GetAcadStatus(ref objACAD);
                    objXLine = (AcadXline)objAcadSelSet.Item(iCounter);
                    GetAcadStatus(ref objACAD);
                    // IntersectWith returns the crossing points as one flat X,Y,Z array, and
                    // acExtendThisEntity lets the X-Line be extended. A straight X-Line crossing
                    // the rectangle meets it twice, so the first and last points span the
                    // boundary. Example: a horizontal X-Line at Y 5 becomes a line across the
                    // boundary's full width at Y 5. The next call needs at least one point.
                    dResPoints = (double[])((objXLine).IntersectWith(objAcadLine, AcExtendOption.acExtendThisEntity));
                    GetAcadStatus(ref objACAD);
                    GetLinePointsFromIntersectingPointsArray(dResPoints, out dStart, out dEnd);
                    GetAcadStatus(ref objACAD);
                    objLine = objACAD.ActiveDocument.ModelSpace.AddLine(dStart, dEnd);
                    objLine.color = ACAD_COLOR.acRed;
                    objLine.Layer = "AEC_RefLines";
                }
            }
            else
            {
                throw new ArgumentNullException("No X-Lines found");
            }
            objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.ActiveLayer;
            // Erase deletes every object in the set from the drawing, so the X-Lines are gone once
            // their red lines exist.
            objAcadSelSet.Erase();
            // The two-slot filter arrays from the column selection are reused to pick lines on
            // AEC_RefLines for the overlap clean-up.
            FilterType[0] = 0;
            FilterData[0] = "Line";
            FilterType[1] = 8;
            FilterData[1] = "AEC_RefLines";
            DeleteOverLappingLines(ref objACAD, TopLeftPoint, BottomRightPoint, FilterType, FilterData);
            SW_View(ref objACAD);
        }
        /// <summary>Obtiene la posicion de inicial y la final de una linea a partir de un array con todos sus puntos</summary>
        /// <param name="PointsArray">Array de double con todas las posiciones de una polilinea</param>
        /// <param name="StartPoint">Punto inicial de la linea</param>
        /// <param name="EndPoint">Punto final de la linea</param>
        public static void GetLinePointsFromIntersectingPointsArray(double[] PointsArray, out double[] StartPoint, out double[] EndPoint)
        {
            // Takes the first and last X,Y,Z triples of a flat point array and ignores the points
            // between. Example: [0,5,0, 10,5,0, 20,5,0] gives start (0,5,0) and end (20,5,0). The
            // array needs at least three values and a length that is a multiple of three; with a
            // single point, both ends are the same.
            StartPoint = new double[3];
            EndPoint = new double[3];
            StartPoint[0] = PointsArray[0];
            StartPoint[1] = PointsArray[1];
            StartPoint[2] = PointsArray[2];
            EndPoint[0] = PointsArray[PointsArray.Length - 3];
            EndPoint[1] = PointsArray[PointsArray.Length - 2];
            EndPoint[2] = PointsArray[PointsArray.Length - 1];
        }
        #endregion

        #region "Order Draw"
        /// <summary>
        /// Se aplicia sobre la "Entity" el tipo de orden que se le pase por la variable "Position"
        /// </summary>
        /// <param name="objACAD">Referencia a AutoCAD</param>
        /// <param name="objEty">Objeto sobre el que se aplica los cambios</param>
        /// <param name="Position">Orden a aplicar</param>
        public static void SetDrawOrder(ref IAcadApplication objACAD, AcadObject objEty, DrawOrder Position)
        {
            // Moves one entity to the top or bottom of the model space draw order through the
            // ACAD_SORTENTS table in its extension dictionary. Other DrawOrder values change
            // nothing, and any exception ends the method without notice.
            try
            {
                AcadSortentsTable table = null;
                GetAcadStatus(ref objACAD);
                AcadDictionary objDict = objACAD.ActiveDocument.ModelSpace.GetExtensionDictionary();
                try
                {
                    GetAcadStatus(ref objACAD);
                    // When the entry is missing, the catch creates the table; table is still null
                    // there because the assignment never completed.
                    table = (AcadSortentsTable)objDict.GetObject("ACAD_SORTENTS");
                }
                catch
                {
                    if (table == null)
                    {
                        GetAcadStatus(ref objACAD);
                        table = (AcadSortentsTable)objDict.AddObject("ACAD_SORTENTS", "AcDbSortentsTable");
                    }
                }
                // MoveToTop and MoveToBottom take an array of objects, hence the one-slot wrapper.
                AcadObject[] objArray = new AcadObject[1];
                objArray[0] = objEty;
                switch (Position)
                {
                    case DrawOrder.BringFront:
                        table.MoveToTop(objArray);
                        break;
                    case DrawOrder.SendBack:
                        table.MoveToBottom(objArray);
                        break;
                }
            }
            catch { return; }
        }
        #endregion

        #region "Need Region"
        /// <summary>Extruye una region creada a partir de las coordenadas y elevaciones de una fila de la tabla PLINES</summary>
        /// <param name="objACAD">Referencia a AutoCAD</param>
        /// <param name="drPoly">Fila de la PLINES</param>
        /// <param name="LevelFrom">Nivel inicial del pilar</param>
        /// <param name="LevelTo">Nivel final del pilar</param>
        /// <returns>Solid3D</returns>
        private static Acad3DSolid ExtrudeColumn(ref IAcadApplication objACAD, ref BuildingDBase.PLINERow drPoly, double LevelFrom, double LevelTo)
        {
            // Builds a column solid in model space from a PLINE row. The row becomes a polyline
            // and the polyline a region; the region is lifted to LevelFrom and extruded along a
            // vertical line to LevelTo. The path, region and polyline are deleted afterwards. On
            // an exception the error is traced, null is returned, and any temporaries created so
            // far remain.
            Acad3DSolid objReturn = null;
            try
            {
                AcadRegion objRegion = null;
                double[] arrPathStart = new double[3];
                double[] arrPathEnd = new double[3];
                AcadLine objLinePath = null;
                double[] objCentroid = null;
                object[] objReturns = null;
                double[] objCentroidMove = new double[3];
                object objReg = null;
                AcadEntity[] aCadEdit = null;
                AcadLWPolyline plSLAB = null;
                plSLAB = ConvertPLineRowToAcadLWPolyline(ref objACAD, ref drPoly, LevelFrom, LevelTo);
                aCadEdit = new AcadEntity[1];
                aCadEdit[0] = (AcadEntity)plSLAB;
                GetAcadStatus(ref objACAD);
                objReg = objACAD.ActiveDocument.ModelSpace.AddRegion(aCadEdit);
                objReturns = (object[])objReg;
                objRegion = (AcadRegion)objReturns[0];
                objCentroid = (double[])objRegion.Centroid;
                arrPathStart[0] = objCentroid[0];
                arrPathStart[1] = objCentroid[1];
                arrPathStart[2] = plSLAB.Elevation;
                objCentroidMove[0] = objCentroid[0];
                objCentroidMove[1] = objCentroid[1];
                objCentroidMove[2] = LevelFrom;
                GetAcadStatus(ref objACAD);
                // The move changes only Z, from the polyline's elevation to LevelFrom. Example:
                // elevation 0, LevelFrom 3 and LevelTo 6 lift the region 3 units and give a path
                // from (cx, cy, 3) to (cx, cy, 6), so the solid spans Z 3 to 6.
                objRegion.Move(arrPathStart, objCentroidMove);
                arrPathStart[2] = LevelFrom;
                arrPathEnd[0] = objCentroid[0];
                arrPathEnd[1] = objCentroid[1];
                arrPathEnd[2] = LevelTo;
                GetAcadStatus(ref objACAD);
                objLinePath = objACAD.ActiveDocument.ModelSpace.AddLine(arrPathStart, arrPathEnd);
                GetAcadStatus(ref objACAD);
                objReturn = objACAD.ActiveDocument.ModelSpace.AddExtrudedSolidAlongPath(objRegion, objLinePath);
                objLinePath.Delete(); ;
                objRegion.Delete();
                plSLAB.Delete();

            }
            catch (System.Exception e) { ErrorSystem.TraceService("Error Message : " + e.Message + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now); }
            return objReturn;

        }

        /// <summary>Extruye una region creada a partir de las coordenadas y elevaciones de una polilinea</summary>
        /// <param name="objACAD">Referencia a AutoCAD</param>
        /// <param name="plSLAB">Poluilinea</param>
        /// <param name="LevelFrom">Nivel inicial del pilar</param>
        /// <param name="LevelTo">Nivel final del pilar</param>
        /// <returns>Solid3D</returns>
        private static Acad3DSolid ExtrudeColumn(ref AcadBlock ReturnBlock, ref IAcadApplication objACAD, AcadLWPolyline plSLAB, double LevelFrom, double LevelTo, AcadAcCmColor Color, string BlockName)
        {
            // Same extrusion as the other overload, but the solid goes into a new block definition
            // named BlockName, with its base point at the polyline's first vertex at Z 0. The
            // solid is given Color, and the block is inserted in model space at that same point,
            // at scale 1 and with no rotation. Because the base and insertion points match, the
            // reference shows the solid where it was drawn. The block comes back through
            // ReturnBlock, and the passed polyline is deleted on success.
            Acad3DSolid objReturn = null;
            try
            {
                AcadRegion objRegion = null;
                double[] arrPathStart = new double[3];
                double[] arrPathEnd = new double[3];
                AcadLine objLinePath = null;
                double[] objCentroid = null;
                object[] objReturns = null;
                double[] arrElevations = null;

                double[] objCentroidMove = new double[3];
                object objReg = null;
                AcadEntity[] aCadEdit = null;
                // Coordinates of a lightweight polyline are flat X,Y pairs, so [0] and [1] are its
                // first vertex.
                arrElevations = (double[])plSLAB.Coordinates;
                ReturnBlock = Program.objACAD.ActiveDocument.Blocks.Add(new double[3] { arrElevations[0], arrElevations[1], 0.0 }, BlockName);
                aCadEdit = new AcadEntity[1];
                aCadEdit[0] = (AcadEntity)plSLAB;
                GetAcadStatus(ref objACAD);
                objReg = objACAD.ActiveDocument.ModelSpace.AddRegion(aCadEdit);
                objReturns = (object[])objReg;
                objRegion = (AcadRegion)objReturns[0];
                objCentroid = (double[])objRegion.Centroid;
                arrPathStart[0] = objCentroid[0];
                arrPathStart[1] = objCentroid[1];
                // The region is lifted from the polyline's own elevation, as in the model-space
                // overload.
                arrPathStart[2] = plSLAB.Elevation;
                objCentroidMove[0] = objCentroid[0];
                objCentroidMove[1] = objCentroid[1];
                objCentroidMove[2] = LevelFrom;
                GetAcadStatus(ref objACAD);
                objRegion.Move(arrPathStart, objCentroidMove);
                arrPathStart[2] = LevelFrom;
                arrPathEnd[0] = objCentroid[0];
                arrPathEnd[1] = objCentroid[1];
                arrPathEnd[2] = LevelTo;
                GetAcadStatus(ref objACAD);
                objLinePath = objACAD.ActiveDocument.ModelSpace.AddLine(arrPathStart, arrPathEnd);
                GetAcadStatus(ref objACAD);
                // The solid is added to the block, not to model space; only the block reference
                // makes it visible.
                objReturn = ReturnBlock.AddExtrudedSolidAlongPath(objRegion, objLinePath);
                objReturn.TrueColor = Color;
                AcadBlockReference RBR = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(new double[3] { arrElevations[0], arrElevations[1], 0.0 }, BlockName, 1.0, 1.0, 1.0, 0.0);
                objLinePath.Delete(); ;
                objRegion.Delete();
                plSLAB.Delete();

            }
            catch (System.Exception e) { ErrorSystem.TraceService("Error Message : " + e.Message + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now); }
            return objReturn;

        }
        /// <summary>Extruye una region creada a partir de las coordenadas y elevaciones de una polilinea</summary>
        /// <param name="objACAD">Referencia a AutoCAD</param>
        /// <param name="PolyCoordinates">Coordenadas 2D de la polilinea</param>
        /// <param name="LevelFrom">Nivel inicial del pilar</param>
        /// <param name="LevelTo">Nivel final del pilar</param>
        private static void ExtrudeBeam(ref AcadBlock ReturnBlock, ref IAcadApplication objACAD, double[] PolyCoordinates, double LevelFrom, double LevelTo, AcadAcCmColor Color, string BlockName)
        {
            // Beam version of the block overload of ExtrudeColumn. The outline comes from flat 2D
            // coordinates through Convert2DCoordinatesToAcadLWPolyLine, and nothing is returned,
            // so the solid is reached only through the block in ReturnBlock. The block is created
            // before the outline, so a failure in later steps leaves it defined, possibly empty.
            // Errors are traced, not thrown.
            Acad3DSolid objReturn = null;
            try
            {
                AcadRegion objRegion = null;
                double[] arrPathStart = new double[3];
                double[] arrPathEnd = new double[3];
                AcadLine objLinePath = null;
                double[] objCentroid = null;
                object[] objReturns = null;
                double[] arrElevation = new double[3];
                // The first coordinate pair sets both the block base point and the insertion
                // point.
                arrElevation[0] = PolyCoordinates[0];
                arrElevation[1] = PolyCoordinates[1];
                arrElevation[2] = 0.0;
                double[] objCentroidMove = new double[3];
                object objReg = null;
                AcadEntity[] aCadEdit = null;
                ReturnBlock = Program.objACAD.ActiveDocument.Blocks.Add(new double[3] { arrElevation[0], arrElevation[1], 0.0 }, BlockName);
                AcadLWPolyline plSLAB = Convert2DCoordinatesToAcadLWPolyLine(ref objACAD, PolyCoordinates);
                aCadEdit = new AcadEntity[1];
                aCadEdit[0] = (AcadEntity)plSLAB;
                GetAcadStatus(ref objACAD);
                objReg = objACAD.ActiveDocument.ModelSpace.AddRegion(aCadEdit);
                objReturns = (object[])objReg;
                objRegion = (AcadRegion)objReturns[0];
                objCentroid = (double[])objRegion.Centroid;
                arrPathStart[0] = objCentroid[0];
                arrPathStart[1] = objCentroid[1];
                // The path start uses Z 0 rather than the polyline's elevation, so the move adds
                // LevelFrom to whatever Z the region has. Example: LevelFrom 2.5 and LevelTo 3.0
                // raise the region by 2.5 and give a 0.5-unit path.
                arrPathStart[2] = 0.0;
                objCentroidMove[0] = objCentroid[0];
                objCentroidMove[1] = objCentroid[1];
                objCentroidMove[2] = LevelFrom;
                GetAcadStatus(ref objACAD);
                objRegion.Move(arrPathStart, objCentroidMove);
                arrPathStart[2] = LevelFrom;
                arrPathEnd[0] = objCentroid[0];
                arrPathEnd[1] = objCentroid[1];
                arrPathEnd[2] = LevelTo;
                GetAcadStatus(ref objACAD);
                objLinePath = objACAD.ActiveDocument.ModelSpace.AddLine(arrPathStart, arrPathEnd);
                GetAcadStatus(ref objACAD);
                // As in the column overload, the solid lives in the block, and the reference
                // inserted at the first coordinate pair shows it in place.
                objReturn = ReturnBlock.AddExtrudedSolidAlongPath(objRegion, objLinePath);
                objReturn.TrueColor = Color;
                AcadBlockReference RBR = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(new double[3] { arrElevation[0], arrElevation[1], 0.0 }, BlockName, 1.0, 1.0, 1.0, 0.0);
                objLinePath.Delete(); ;
                objRegion.Delete();
                plSLAB.Delete();

            }
            catch (System.Exception e) { ErrorSystem.TraceService("Error Message : " + e.Message + ", Method Name : " + System.Reflection.MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + System.DateTime.Now); }

        }

        #endregion
    }
}
