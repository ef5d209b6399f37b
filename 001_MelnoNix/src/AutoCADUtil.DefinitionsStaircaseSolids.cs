/*
 * Writes a staircase as DXF 3DFace entities into the Blocks section. It emits one quad for each
 * consecutive pair of flight rows and each consecutive pair of step rows, each spanning the waist
 * width, plus side faces for the start landing, the end landing and the waist between them on both
 * edges. A chain of overloads fills in an origin insertion point and empty layer or colour strings
 * before reaching the full routine. The code also holds shared static collections and counters, a
 * circle-profile generator for bar cross sections, and range checks of column and beam sizes
 * against the first GeometrySpec row of the rebar options. Small holder classes at the end pair
 * points, strings and AutoCAD solids.
 */
using System;
using System.IO;
using System.Collections;
using System.Reflection;

using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using System.Collections.Generic;
using Microsoft.Win32;
using System.Windows.Forms;
using System.Drawing.Drawing2D;


using RCDesigner;

using ProESTPlus;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        private double RotAngle = 0.0f;

        public AutoCADUtil()
        {
        }


        /// <summary>
        /// Explicit values 1 and 2 keep the numeric codes fixed even if the members are reordered.
        /// </summary>
        public enum DrawOrder : int
        {
            BringFront = 1,
            SendBack = 2
        }

        #region "Collections Definition"
        /// <summary>
        /// These collections and counters are static, so every caller in the process shares them
        /// and they keep their contents between drawings until something clears them.
        /// </summary>
        public static ArrayList alRefLInes = new ArrayList();
        public static Hashtable htRefLine = new Hashtable();
        /// <summary>
        /// Element type is AEC_AcadSlabSolid, which pairs an Acad3DSolid with a name.
        /// </summary>
        public static List<AEC_AcadSlabSolid> DeductPlinthSlab = new List<AEC_AcadSlabSolid>();

        /// <summary>
        /// SlabCnt and DCount start at 1, while Nr and CountRf start at 0.
        /// </summary>
        public static int SlabCnt = 1;
        public static string TypeValues = "";
        private static int Nr = 0;

        public static int DCount = 1;


        public static Hashtable CountFootings = new Hashtable();
        private static int CountRf = 0;

        public static Hashtable htBlockMainCoordinates = new Hashtable();


        public enum FootingView
        {
            Plan,
            CrossSection,
            None
        }

        public enum ReportMode
        {
            CAD3D,
            CAD2D,
            DXF2D,
            BBS,
            Design
        }

        public enum SCType
        {
            All,
            Geometry,
            Loads,
            Design,
            FinalSteel
        }
        public enum SlabType
        {
            All,
            Coefficients,
            Loads,
            Moments,
            DesignSteel,
            Spacing
        }

        #endregion

        #region "General Fucntions"

        /// <summary>
        /// Selects which pair of GeometrySpec fields ColumnLimitations compares against.
        /// </summary>
        protected internal enum ColumnLimits
        {
            Length,
            Breadth,
            Width
        }


        /// <summary>
        /// Selects which pair of GeometrySpec fields BeamLimitations compares against.
        /// </summary>
        protected internal enum BeamLimits
        {
            Length,
            Breadth,
            Depth
        }

        #endregion

        #region "Profile Coordinates"

        //<Summary>Function to find the coordinates for the Profile Points
        private static void ProfileCooordinates(double? mBarDia, double? dBarDia, ref double[] MBarProfile, ref double[] DBarProfile, int NoOfFaces)
        {
            // Each profile holds NoOfFaces + 1 points of three coordinates, so the extra point can
            // repeat the first and close the ring; the Z slot of every point stays 0, which keeps
            // the ring in the XY plane.
            MBarProfile = new double[(NoOfFaces * 3) + 3];
            // DBarProfile is only reallocated when a second diameter is given; otherwise the
            // caller's array is left as it was.
            if (dBarDia != null)
            {
                DBarProfile = new double[(NoOfFaces * 3) + 3];
            }
            // The angle step is PI divided by NoOfFaces / 2 in integer division. With NoOfFaces =
            // 8 the step is PI / 4, so i = 0..8 walks from 0 to 2PI and point 8 coincides with
            // point 0. For a diameter of 16, point 2 at PI / 2 is (0, 8).
            for (int i = 0; i <= NoOfFaces; i++)
            {
                MBarProfile[i * 3] = Convert.ToDouble(Convert.ToDouble(mBarDia / 2) *
                                     (Math.Cos(i * PI / (NoOfFaces / 2))));
                MBarProfile[i * 3 + 1] = Convert.ToDouble(Convert.ToDouble(mBarDia / 2) *
                                        (Math.Sin(i * PI / (NoOfFaces / 2))));
                if (dBarDia != null)
                {
                    DBarProfile[i * 3] = Convert.ToDouble(Convert.ToDouble(dBarDia / 2) *
                                         (Math.Cos(i * PI / (NoOfFaces / 2))));
                    DBarProfile[i * 3 + 1] = Convert.ToDouble(Convert.ToDouble(dBarDia / 2) *
                                            (Math.Sin(i * PI / (NoOfFaces / 2))));
                }
            }
        }
        #endregion

        #region "ACAD 3D Solid"
        #region "AutoCAD Stair Geometry Data"

        #region "Staircase Solid Function "
        private static void StaircaseSolid(double[] InsertionPoint, AECDXFWriter aecDXF, RCDesignProperties oRCD,
                                           MyTables.StepsGeometryDataTable dtSteps, MyTables.FlightGeometryDataTable dtFlight,Boolean Is2ndFlgt)
        {

            // Passes empty strings for both layer and colour and keeps the supplied insertion
            // point.
            StaircaseSolid(InsertionPoint, aecDXF, oRCD, dtSteps, dtFlight, "", "",Is2ndFlgt);
        }



        //<Summary>
        //Overloads to make options for AutoCad Coordinates passing to the function
        private static void StaircaseSolid(AECDXFWriter aecDXF, RCDesignProperties oRCD,
                                           MyTables.StepsGeometryDataTable dtSteps, MyTables.FlightGeometryDataTable dtFlight, String ColorIndex, Boolean Is2ndFlgt)
        {
            // A new double[3] is all zeros, so the flight faces are placed relative to the origin.
            double[] InsertionPoint = new double[3];
            StaircaseSolid(InsertionPoint, aecDXF, oRCD, dtSteps, dtFlight, "", ColorIndex,Is2ndFlgt);
        }
        /// <summary>
        /// Passes the layer name through and leaves the colour string empty.
        /// </summary>
        private static void StaircaseSolid(double[] InsertionPoint, AECDXFWriter aecDXF, RCDesignProperties oRCD,
                                           MyTables.StepsGeometryDataTable dtSteps, MyTables.FlightGeometryDataTable dtFlight, String LayerName, bool Is2ndFlgt)
        {

            StaircaseSolid(InsertionPoint, aecDXF, oRCD, dtSteps, dtFlight, LayerName, "",Is2ndFlgt);
        }
        /// <summary>
        /// Takes both layer and colour but no insertion point, so the origin is used.
        /// </summary>
        private static void StaircaseSolid(AECDXFWriter aecDXF, RCDesignProperties oRCD,
                                           MyTables.StepsGeometryDataTable dtSteps, MyTables.FlightGeometryDataTable dtFlight, String LayerName, String ColorIndex,Boolean Is2ndFlgt)
        {
            double[] InsertionPoint = new double[3];
            StaircaseSolid(InsertionPoint, aecDXF, oRCD, dtSteps, dtFlight, LayerName, ColorIndex,Is2ndFlgt);
        }

        /// <summary>
        /// Draws three groups in order. First come the flight faces from dtFlight, offset by
        /// InsertionPoint. Next come the landing and waist side faces from oRCD.StartPoint and
        /// oRCD.EndPoint. Last come the step faces from dtSteps, without the insertion offset. When
        /// Is2ndFlgt is set, Y values are negated to mirror the layout, except the start landing Y,
        /// which instead extends in +Y rather than -Y.
        /// </summary>
        private static void StaircaseSolid(double[] InsertionPoint, AECDXFWriter aecDXF, RCDesignProperties oRCD,
                                           MyTables.StepsGeometryDataTable dtSteps, MyTables.FlightGeometryDataTable dtFlight,
                                           String LayerName, String ColorIndex, bool Is2ndFlgt)
        {
            // These four arrays are reused for every quad. StPnts and MidPnts are the left and
            // right edge at one row, and EdPnts and PlinthPnts are the right and left edge at the
            // next row, so the corners run around the perimeter.
            double[] StPnts = new double[3];
            double[] EdPnts = new double[3];
            double[] PlinthPnts = new double[3];
            double[] MidPnts = new double[3];

            System.IO.StreamWriter tmpStrWr = null;

            MyTables.FlightGeometryRow FlightRows = null;
            MyTables.FlightGeometryRow EndFlightRows = null;
            // Pairs the rows with IDs intFlight and intFlight + 1, so Count rows give Count - 1
            // faces and fewer than two rows give none. Rows are looked up by ID, not by position,
            // and an ID that FindByID cannot find skips that pair.
            for (int intFlight = 0; intFlight < dtFlight.Rows.Count - 1; intFlight++)
            {
                FlightRows = dtFlight.FindByID(intFlight);
                if (intFlight != dtFlight.Rows.Count - 1)
                    EndFlightRows = dtFlight.FindByID(intFlight + 1);
                if ((FlightRows != null) && (EndFlightRows != null))
                {
                    // A fresh Blocks-section writer is requested before every face.
                    tmpStrWr = AECDXFWriter.StreamWriterInit(AECDXFWriter.Section.Blocks);
                    // Mirrored layout: the sum of the insertion Y and the row Y is negated, while
                    // X and Z are handled as in the normal case.
                    if (Is2ndFlgt)
                    {
                        // Example: row X = 1000, WaistWidth = 1200 and insertion X = 0 put the
                        // left edge at 400 and the right edge at 1600.
                        StPnts[0] = InsertionPoint[0] + FlightRows.X - oRCD.WaistWidth.value / 2;
                        StPnts[1] = -1 * (InsertionPoint[1] + FlightRows.Y);
                        StPnts[2] = FlightRows.Z;
                        MidPnts[0] = InsertionPoint[0] + FlightRows.X + oRCD.WaistWidth.value / 2;
                        MidPnts[1] = -1 * (InsertionPoint[1] + FlightRows.Y);
                        MidPnts[2] = FlightRows.Z;

                        EdPnts[0] = InsertionPoint[0] + EndFlightRows.X + oRCD.WaistWidth.value / 2;
                        EdPnts[1] = -1 * (InsertionPoint[1] + EndFlightRows.Y);
                        EdPnts[2] = EndFlightRows.Z;
                        PlinthPnts[0] = InsertionPoint[0] + EndFlightRows.X - oRCD.WaistWidth.value / 2;
                        PlinthPnts[1] = -1 * (InsertionPoint[1] + EndFlightRows.Y);
                        PlinthPnts[2] = EndFlightRows.Z;
                    }
                    else
                    {
                        StPnts[0] = InsertionPoint[0] + FlightRows.X - oRCD.WaistWidth.value / 2;
                        StPnts[1] = InsertionPoint[1] + FlightRows.Y;
                        StPnts[2] = FlightRows.Z;
                        MidPnts[0] = InsertionPoint[0] + FlightRows.X + oRCD.WaistWidth.value / 2;
                        MidPnts[1] = InsertionPoint[1] + FlightRows.Y;
                        MidPnts[2] = FlightRows.Z;

                        EdPnts[0] = InsertionPoint[0] + EndFlightRows.X + oRCD.WaistWidth.value / 2;
                        EdPnts[1] = InsertionPoint[1] + EndFlightRows.Y;
                        EdPnts[2] = EndFlightRows.Z;
                        PlinthPnts[0] = InsertionPoint[0] + EndFlightRows.X - oRCD.WaistWidth.value / 2;
                        PlinthPnts[1] = InsertionPoint[1] + EndFlightRows.Y;
                        PlinthPnts[2] = EndFlightRows.Z;
                    }
                    AECDXFWriter.WriteDXF_3DFace(tmpStrWr, StPnts, MidPnts, EdPnts, PlinthPnts, LayerName, ColorIndex);
                }

                FlightRows = null;
                EndFlightRows = null;
            }
            #region "Start and End Landings"
            //Draw Start and End Landing Points
            double[] P1 = new double[3], P2 = new double[3], P3 = new double[3], P4 = new double[3];
            double[] P5 = new double[3], P6 = new double[3], P7 = new double[3], P8 = new double[3];

            tmpStrWr = AECDXFWriter.StreamWriterInit(AECDXFWriter.Section.Blocks);
            // Left edge, where X = point X - WaistWidth / 2. In the second flight the start
            // landing runs from StartPoint Y + StartLandingLength back to StartPoint Y. The end
            // landing starts at the negated EndPoint Y and runs a further EndLandingLength into
            // -Y.
            if (Is2ndFlgt)
            {
                P1[0] = oRCD.StartPoint[0] - oRCD.WaistWidth.value / 2;
                P1[1] = oRCD.StartPoint[1] + oRCD.StartLandingLength.value;
                P1[2] = oRCD.StartPoint[2];

                P2[0] = P1[0];
                P2[1] = P1[1];
                P2[2] = P1[2] - oRCD.WaistThickness.value;

                P3[0] = P1[0];
                P3[1] = P1[1] - oRCD.StartLandingLength.value;
                P3[2] = P1[2] - oRCD.WaistThickness.value;

                P4[0] = P1[0];
                P4[1] = P1[1] - oRCD.StartLandingLength.value;
                P4[2] = P1[2];

                // The order P1 top, P2 bottom, P3 bottom, P4 top walks the rectangle's perimeter.
                AECDXFWriter.WriteDXF_3DFace(tmpStrWr, P1, P2, P3, P4, LayerName, ColorIndex);

                P5[0] = oRCD.EndPoint[0] - oRCD.WaistWidth.value / 2;
                P5[1] = -1 * oRCD.EndPoint[1];
                P5[2] = oRCD.EndPoint[2];

                P6[0] = P5[0];
                P6[1] = P5[1];
                P6[2] = P5[2] - oRCD.WaistThickness.value;

                P7[0] = P5[0];
                P7[1] = P5[1] - oRCD.EndLandingLength.value;
                P7[2] = P5[2] - oRCD.WaistThickness.value;

                P8[0] = P5[0];
                P8[1] = P5[1] - oRCD.EndLandingLength.value;
                P8[2] = P5[2];
                tmpStrWr = AECDXFWriter.StreamWriterInit(AECDXFWriter.Section.Blocks);
                AECDXFWriter.WriteDXF_3DFace(tmpStrWr, P5, P6, P7, P8, LayerName, ColorIndex);

                // P1 moves to StartPoint Y at the underside and P2 sits above it at the top, so
                // the next face joins the start landing edge to the end landing edge along the
                // waist.
                P1[0] = P1[0];
                P1[1] = P1[1] - oRCD.StartLandingLength.value;
                P1[2] = P1[2] - oRCD.WaistThickness.value;
                P2[0] = P1[0];
                P2[1] = P1[1];
                P2[2] = P1[2] + oRCD.WaistThickness.value;

                P3[0] = P5[0];
                P3[1] = P5[1];
                P3[2] = P5[2] - oRCD.WaistThickness.value;

                // After this, P4 and P5 name the same array. The next block writes corners into it
                // through P4 and then overwrites them through P5, so each face has to be written
                // before its corners are reassigned, as the order here does.
                P4 = P5;
                tmpStrWr = AECDXFWriter.StreamWriterInit(AECDXFWriter.Section.Blocks);
                // The order end top, end bottom, start bottom, start top closes the waist side
                // quad.
                AECDXFWriter.WriteDXF_3DFace(tmpStrWr, P4, P3, P1, P2, LayerName, ColorIndex);
            }
            else
            {
                // Normal layout: the start landing runs from StartPoint Y - StartLandingLength up
                // to StartPoint Y, and the end landing runs from EndPoint Y to EndPoint Y +
                // EndLandingLength. Example: StartPoint Y = 0 and StartLandingLength = 1000 give Y
                // from -1000 to 0.
                P1[0] = oRCD.StartPoint[0] - oRCD.WaistWidth.value / 2;
                P1[1] = oRCD.StartPoint[1] - oRCD.StartLandingLength.value;
                P1[2] = oRCD.StartPoint[2];

                P2[0] = P1[0];
                P2[1] = P1[1];
                P2[2] = P1[2] - oRCD.WaistThickness.value;

                P3[0] = P1[0];
                P3[1] = P1[1] + oRCD.StartLandingLength.value;
                P3[2] = P1[2] - oRCD.WaistThickness.value;

                P4[0] = P1[0];
                P4[1] = P1[1] + oRCD.StartLandingLength.value;
                P4[2] = P1[2];

                AECDXFWriter.WriteDXF_3DFace(tmpStrWr, P1, P2, P3, P4, LayerName, ColorIndex);

                P5[0] = oRCD.EndPoint[0] - oRCD.WaistWidth.value / 2;
                P5[1] = oRCD.EndPoint[1];
                P5[2] = oRCD.EndPoint[2];

                P6[0] = P5[0];
                P6[1] = P5[1];
                P6[2] = P5[2] - oRCD.WaistThickness.value;

                P7[0] = P5[0];
                P7[1] = P5[1] + oRCD.EndLandingLength.value;
                P7[2] = P5[2] - oRCD.WaistThickness.value;

                P8[0] = P5[0];
                P8[1] = P5[1] + oRCD.EndLandingLength.value;
                P8[2] = P5[2];
                tmpStrWr = AECDXFWriter.StreamWriterInit(AECDXFWriter.Section.Blocks);
                AECDXFWriter.WriteDXF_3DFace(tmpStrWr, P5, P6, P7, P8, LayerName, ColorIndex);

                // P1 returns to StartPoint Y at the underside, so the next face spans the waist
                // edge from the start point to the end point.
                P1[0] = P1[0];
                P1[1] = P1[1] + oRCD.StartLandingLength.value;
                P1[2] = P1[2] - oRCD.WaistThickness.value;
                P2[0] = P1[0];
                P2[1] = P1[1];
                P2[2] = P1[2] + oRCD.WaistThickness.value;
                P3[0] = P5[0];
                P3[1] = P5[1];
                P3[2] = P5[2] - oRCD.WaistThickness.value;

                P4 = P5;
                tmpStrWr = AECDXFWriter.StreamWriterInit(AECDXFWriter.Section.Blocks);
                AECDXFWriter.WriteDXF_3DFace(tmpStrWr, P4, P3, P1, P2, LayerName, ColorIndex);
            }
            // Repeats the same three faces on the right edge, where X = point X + WaistWidth / 2,
            // so both sides of the landings and the waist get faces.
            tmpStrWr = AECDXFWriter.StreamWriterInit(AECDXFWriter.Section.Blocks);
            if (Is2ndFlgt)
            {
                P1[0] = oRCD.StartPoint[0] + oRCD.WaistWidth.value / 2;
                P1[1] = oRCD.StartPoint[1] + oRCD.StartLandingLength.value;
                P1[2] = oRCD.StartPoint[2];

                P2[0] = P1[0];
                P2[1] = P1[1];
                P2[2] = P1[2] - oRCD.WaistThickness.value;

                P3[0] = P1[0];
                P3[1] = P1[1] - oRCD.StartLandingLength.value;
                P3[2] = P1[2] - oRCD.WaistThickness.value;

                P4[0] = P1[0];
                P4[1] = P1[1] - oRCD.StartLandingLength.value;
                P4[2] = P1[2];

                AECDXFWriter.WriteDXF_3DFace(tmpStrWr, P1, P2, P3, P4, LayerName, ColorIndex);

                P5[0] = oRCD.EndPoint[0] + oRCD.WaistWidth.value / 2;
                P5[1] = -1 * oRCD.EndPoint[1];
                P5[2] = oRCD.EndPoint[2];

                P6[0] = P5[0];
                P6[1] = P5[1];
                P6[2] = P5[2] - oRCD.WaistThickness.value;

                P7[0] = P5[0];
                P7[1] = P5[1] - oRCD.EndLandingLength.value;
                P7[2] = P5[2] - oRCD.WaistThickness.value;

                P8[0] = P5[0];
                P8[1] = P5[1] - oRCD.EndLandingLength.value;
                P8[2] = P5[2];
                tmpStrWr = AECDXFWriter.StreamWriterInit(AECDXFWriter.Section.Blocks);
                AECDXFWriter.WriteDXF_3DFace(tmpStrWr, P5, P6, P7, P8, LayerName, ColorIndex);

                P1[0] = P1[0];
                P1[1] = P1[1] - oRCD.StartLandingLength.value;
                P1[2] = P1[2] - oRCD.WaistThickness.value;
                P2[0] = P1[0];
                P2[1] = P1[1];
                P2[2] = P1[2] + oRCD.WaistThickness.value;

                P3[0] = P5[0];
                P3[1] = P5[1];
                P3[2] = P5[2] - oRCD.WaistThickness.value;
                P4 = P5;
                tmpStrWr = AECDXFWriter.StreamWriterInit(AECDXFWriter.Section.Blocks);
                AECDXFWriter.WriteDXF_3DFace(tmpStrWr, P4, P3, P1, P2, LayerName, ColorIndex);
            }
            else
            {
                P1[0] = oRCD.StartPoint[0] + oRCD.WaistWidth.value / 2;
                P1[1] = oRCD.StartPoint[1] - oRCD.StartLandingLength.value;
                P1[2] = oRCD.StartPoint[2];

                P2[0] = P1[0];
                P2[1] = P1[1];
                P2[2] = P1[2] - oRCD.WaistThickness.value;

                P3[0] = P1[0];
                P3[1] = P1[1] + oRCD.StartLandingLength.value;
                P3[2] = P1[2] - oRCD.WaistThickness.value;


                P4[0] = P1[0];
                P4[1] = P1[1] + oRCD.StartLandingLength.value;
                P4[2] = P1[2];

                AECDXFWriter.WriteDXF_3DFace(tmpStrWr, P1, P2, P3, P4, LayerName, ColorIndex);

                P5[0] = oRCD.EndPoint[0] + oRCD.WaistWidth.value / 2;
                P5[1] = oRCD.EndPoint[1];
                P5[2] = oRCD.EndPoint[2];

                P6[0] = P5[0];
                P6[1] = P5[1];
                P6[2] = P5[2] - oRCD.WaistThickness.value;

                P7[0] = P5[0];
                P7[1] = P5[1] + oRCD.EndLandingLength.value;
                P7[2] = P5[2] - oRCD.WaistThickness.value;


                P8[0] = P5[0];
                P8[1] = P5[1] + oRCD.EndLandingLength.value;
                P8[2] = P5[2];
                tmpStrWr = AECDXFWriter.StreamWriterInit(AECDXFWriter.Section.Blocks);
                AECDXFWriter.WriteDXF_3DFace(tmpStrWr, P5, P6, P7, P8, LayerName, ColorIndex);


                P1[0] = P1[0];
                P1[1] = P1[1] + oRCD.StartLandingLength.value;
                P1[2] = P1[2] - oRCD.WaistThickness.value;
                P2[0] = P1[0];
                P2[1] = P1[1];
                P2[2] = P1[2] + oRCD.WaistThickness.value;

                P3[0] = P5[0];
                P3[1] = P5[1];
                P3[2] = P5[2] - oRCD.WaistThickness.value;
                P4 = P5;
                tmpStrWr = AECDXFWriter.StreamWriterInit(AECDXFWriter.Section.Blocks);
                AECDXFWriter.WriteDXF_3DFace(tmpStrWr, P4, P3, P1, P2, LayerName, ColorIndex);
            }
            #endregion

            MyTables.StepsGeometryRow StepRow = null;
            MyTables.StepsGeometryRow NxtStepRow = null;

            // Pairs step IDs intStep and intStep + 1 only while intStep < Count - 2. The last pair
            // drawn is therefore Count - 3 with Count - 2, the row with ID Count - 1 is not used,
            // and fewer than three rows draw no step faces.
            for (int intStep = 0; intStep < dtSteps.Rows.Count - 2; intStep++)
            {
                StepRow = dtSteps.FindByID(intStep);
                if (intStep != dtSteps.Rows.Count - 1)
                    NxtStepRow = dtSteps.FindByID(intStep + 1);
                if ((StepRow != null) && (NxtStepRow != null))
                {
                    tmpStrWr = AECDXFWriter.StreamWriterInit(AECDXFWriter.Section.Blocks);
                    if (Is2ndFlgt)
                    {
                        // Step coordinates are used as stored, without InsertionPoint; the second
                        // flight only negates Y.
                        StPnts[0] = StepRow.X - oRCD.WaistWidth.value / 2;;
                        StPnts[1] = -1 * (StepRow.Y);
                        StPnts[2] = StepRow.Z;
                        MidPnts[0] = StepRow.X + oRCD.WaistWidth.value / 2;
                        MidPnts[1] = -1 * (StepRow.Y);
                        MidPnts[2] = StepRow.Z;
                        EdPnts[0] = NxtStepRow.X + oRCD.WaistWidth.value / 2;
                        EdPnts[1] = -1 * (NxtStepRow.Y);
                        EdPnts[2] = NxtStepRow.Z;
                        PlinthPnts[0] = NxtStepRow.X - oRCD.WaistWidth.value / 2;
                        PlinthPnts[1] = -1 * (NxtStepRow.Y);
                        PlinthPnts[2] = NxtStepRow.Z;
                    }
                    else
                    {
                        StPnts[0] = StepRow.X - oRCD.WaistWidth.value / 2;;
                        StPnts[1] = StepRow.Y;
                        StPnts[2] = StepRow.Z;
                        MidPnts[0] = StepRow.X + oRCD.WaistWidth.value / 2;
                        MidPnts[1] = StepRow.Y;
                        MidPnts[2] = StepRow.Z;
                        EdPnts[0] = NxtStepRow.X + oRCD.WaistWidth.value / 2;
                        EdPnts[1] = NxtStepRow.Y;
                        EdPnts[2] = NxtStepRow.Z;
                        PlinthPnts[0] = NxtStepRow.X - oRCD.WaistWidth.value / 2;
                        PlinthPnts[1] = NxtStepRow.Y;
                        PlinthPnts[2] = NxtStepRow.Z;
                    }
                    // Uses the same perimeter order as the flight faces: left and right at this
                    // step, then right and left at the next step.
                    AECDXFWriter.WriteDXF_3DFace(tmpStrWr, StPnts, MidPnts, EdPnts, PlinthPnts, LayerName, ColorIndex);
                }
                NxtStepRow = null;
                StepRow = null;
            }

        }

        #endregion
        #endregion
        #endregion

        #region "Limitations"
        /// <summary>
        /// Returns true when Value lies outside the configured range and false when it is inside or
        /// exactly on a bound, because the test reduces to Value &lt; min or Value &gt; max.
        /// Example with ColMinL 2000 and ColMaxL 5000: 6000 gives true, while 5000 and 3000 give
        /// false.
        /// </summary>
        protected internal static bool ColumnLimitations(double Value, ColumnLimits Type)
        {
            // False is also the result for any Type value outside the three cases.
            bool bRetVal = false;
            try
            {
                // Limits always come from the first GeometrySpec row. If that lookup or a field
                // read throws, the error is logged and false is returned, which reads the same as
                // in range.
                DBOptions.GeometrySpecRow oGR = ProESTMDI.ME.dsReBarOptions.GeometrySpec[0];
                switch (Type)
                {
                    case AutoCADUtil.ColumnLimits.Length:
                        // The & evaluates both comparisons. A NaN Value fails both comparisons and
                        // so returns false.
                        if (!((!(Value < oGR.ColMinL)) & (!(Value > oGR.ColMaxL))))
                        {
                            bRetVal = true;
                        }
                        break;
                    // Breadth is checked against the ColMinD and ColMaxD fields.
                    case AutoCADUtil.ColumnLimits.Breadth:
                        if (!((!(Value < oGR.ColMinD)) & (!(Value > oGR.ColMaxD))))
                        {
                            bRetVal = true;
                        }
                        break;
                    case AutoCADUtil.ColumnLimits.Width:
                        if (!((!(Value < oGR.ColMinW)) & (!(Value > oGR.ColMaxW))))
                        {
                            bRetVal = true;
                        }
                        break;
                }
            }
            catch (Exception ex)
            {
                // Logs the message, the method name and the current time, then falls through to
                // return the default.
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
            return bRetVal;
        }

        /// <summary>
        /// Applies the same out-of-range rule as ColumnLimitations to the beam fields: true means
        /// Value is below the minimum or above the maximum.
        /// </summary>
        protected internal static bool BeamLimitations(double Value, BeamLimits Type)
        {
            bool bRetVal = false;
            try
            {
                DBOptions.GeometrySpecRow oGR = ProESTMDI.ME.dsReBarOptions.GeometrySpec[0];
                switch (Type)
                {
                    case BeamLimits.Length:
                        if (!((!(Value < oGR.BeamMinL)) & (!(Value > oGR.BeamMaxL))))
                        {
                            bRetVal = true;
                        }
                        break;
                    // Breadth maps to the BeamMinW and BeamMaxW fields.
                    case BeamLimits.Breadth:
                        if (!((!(Value < oGR.BeamMinW)) & (!(Value > oGR.BeamMaxW))))
                        {
                            bRetVal = true;
                        }
                        break;
                    case BeamLimits.Depth:
                        if (!((!(Value < oGR.BeamMinD)) & (!(Value > oGR.BeamMaxD))))
                        {
                            bRetVal = true;
                        }
                        break;
                }
            }
            catch (Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodInfo.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now);
            }
            return bRetVal;
        }

        #endregion
    }
}

/// <summary>
/// Holds a string key and value exactly as given; null is accepted for either.
/// </summary>
public class AEC_AcadSort
{
    private string _Key = null;
    private string _Value = null;

    public AEC_AcadSort(string key, string value)
    {
        _Key = key;
        _Value = value;
    }

    public string Key
    {
        get
        {
            return _Key;

        }
        set
        {
            _Key = value;
        }
    }
    public string Value
    {
        get
        {
            return _Value;

        }
        set
        {
            _Value = value;
        }
    }
}


/// <summary>
/// Stores a bulge and a vertex array; the array reference is kept, not copied, so later changes
/// made by the caller show through Vertex.
/// </summary>
public class AEC_AcadLine
{
    private double _Bulge = 0.0;
    private double[] _Vtx = null;

    public AEC_AcadLine(double Bulge, double[] Vertex)
    {
        _Bulge = Bulge;
        _Vtx = Vertex;
    }

    /// <summary>
    /// Line reads and writes the stored bulge value.
    /// </summary>
    public double Line
    {
        get
        {
            return _Bulge;

        }
        set
        {
            _Bulge = value;
        }
    }
    public double[] Vertex
    {
        get
        {
            return _Vtx;
        }
        set
        {
            _Vtx = value;
        }
    }
}

/// <summary>
/// Pairs an Acad3DSolid with a name; this is the element type of DeductPlinthSlab.
/// </summary>
public class AEC_AcadSlabSolid
{
    private string _SolidName = "";
    private Acad3DSolid _acSolid = null;

    public AEC_AcadSlabSolid(Acad3DSolid Solid, String SolidName)
    {
        _SolidName = SolidName;
        _acSolid = Solid;
    }

    public string SolidName
    {
        get
        {
            return _SolidName;

        }
        set
        {
            _SolidName = value;
        }
    }

    public Acad3DSolid Solid
    {
        get
        {
            return _acSolid;

        }
        set
        {
            _acSolid = value;
        }
    }
}

/// <summary>
/// Holds start and end point arrays by reference, plus the LName and Side strings.
/// </summary>
public class AEC_StairCase
{
    private double[] _SVtx = null;
    private double[] _EVtx = null;
    private string _Str = "";
    private string _Side = "";

    public AEC_StairCase(double[] StPnts, double[] EdPnts, String LName, String Side)
    {
        _SVtx = StPnts;
        _EVtx = EdPnts;
        _Str = LName;
        _Side = Side;
    }

    public string LName
    {
        get
        {
            return _Str;

        }
        set
        {
            _Str = value;
        }
    }

    public string Side
    {
        get
        {
            return _Side;

        }
        set
        {
            _Side = value;
        }
    }

    public double[] StPnts
    {
        get
        {
            return _SVtx;

        }
        set
        {
            _SVtx = value;
        }
    }
    public double[] EdPnts
    {
        get
        {
            return _EVtx;

        }
        set
        {
            _EVtx = value;
        }
    }
}

/// <summary>
/// Holds two strings and an integer, which is exposed as LineId.
/// </summary>
public class AEC_String
{
    private string _fst = "";
    private string _sec = "";
    private int _Id = 0;

    public AEC_String(String Str1, String Str2, int Id)
    {
        _fst = Str1;
        _sec = Str2;
        _Id = Id;
    }


    public int LineId
    {
        get
        {
            return _Id;
        }
        set
        {
            _Id = value;
        }
    }

    public string String1
    {
        get
        {
            return _fst;

        }
        set
        {
            _fst = value;
        }
    }

    public string String2
    {
        get
        {
            return _sec;

        }
        set
        {
            _sec = value;
        }
    }
}

/// <summary>
/// Same shape as AEC_StairCase: point arrays held by reference, plus LName and Side.
/// </summary>
public class AEC_StairCaseLanding
{
    private double[] _SVtx = null;
    private double[] _EVtx = null;
    private string _Side = "";
    private string _Str = "";

    public AEC_StairCaseLanding(double[] StPnts, double[] EdPnts, String LName, String Side)
    {
        _SVtx = StPnts;
        _EVtx = EdPnts;
        _Side = Side;
        _Str = LName;
    }

    public string LName
    {
        get
        {
            return _Str;

        }
        set
        {
            _Str = value;
        }
    }

    public string Side
    {
        get
        {
            return _Side;

        }
        set
        {
            _Side = value;
        }
    }
    public double[] StPnts
    {
        get
        {
            return _SVtx;

        }
        set
        {
            _SVtx = value;
        }
    }
    public double[] EdPnts
    {
        get
        {
            return _EVtx;

        }
        set
        {
            _EVtx = value;
        }
    }


}

/// <summary>
/// Wraps one point array, kept by reference rather than copied.
/// </summary>
public class AEC_Flights
{

    private double[] _Vtx = null;

    public AEC_Flights(double[] Pnts)
    {
        _Vtx = Pnts;
    }

    public double[] Pnts
    {
        get
        {
            return _Vtx;
        }
        set
        {
            _Vtx = value;
        }
    }
}
