/*
 * Adds staircase geometry to the active AutoCAD drawing through the COM interop API, using stair
 * data from the application's building dataset. The three region helpers each build a closed
 * four-vertex polyline from a base point, a width and a height. They turn it into a region with
 * AddRegion, hand back the first region and delete the polyline. RailingStaircase asks for a stair
 * and its railing options in a dialog. For each matching stair row it works out rise and tread,
 * draws a guide line, and places step blocks and railing post blocks along it.
 * straightflightStaircase activates the floor's staircase layer and passes the stair groups that
 * need work to StairCaseDivide; GetAcadStatus is called before each model-space call.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using System.Collections;
using System.Drawing.Printing;
using System.IO.Ports;
using RCDesigner;

namespace MelnoNix
{
    public partial class AutoCADUtil  
    {

        //Polyline to Region
        public static void regionAddFromWH(ref Autodesk.AutoCAD.Interop.IAcadApplication objACAD,double W,double H,out Autodesk.AutoCAD.Interop.Common.AcadRegion reg, object TopLeftPoint)
        {
          // Builds an axis-aligned rectangle whose first corner is the point's X and Y, extending
          // W along X and H along Y. For example, point (10,5) with W 4 and H 2 gives corners
          // (10,5), (14,5), (14,7), (10,7). TopLeftPoint must hold a double array of at least two
          // elements.
          double[] pt = (double[])TopLeftPoint;
          Autodesk.AutoCAD.Interop.Common.AcadEntity[] ent = new Autodesk.AutoCAD.Interop.Common.AcadEntity[1];
          Autodesk.AutoCAD.Interop.Common.AcadLWPolyline pline = null;
          // Flat X,Y pairs for the four vertices, the layout AddLightWeightPolyline takes.
          double[] points = new double[8];
          object retObj=null;
          object[] regs=null;

           
            points[0] = pt[0]; points[1] = pt[1];
            points[2] = pt[0] + W; points[3] = pt[1];
            points[4] = pt[0] + W; points[5] = pt[1] + H;
            points[6] = pt[0]; points[7] = pt[1] + H;

            GetAcadStatus(ref objACAD);
            pline = (Autodesk.AutoCAD.Interop.Common.AcadLWPolyline)((Autodesk.AutoCAD.Interop.Common.AcadModelSpace)objACAD.ActiveDocument.ModelSpace).AddLightWeightPolyline(points);
            // Closing the polyline makes one closed loop, which AddRegion needs to form a region
            // from a single entity.
            pline.Closed = true;
           

            ent[0] = (Autodesk.AutoCAD.Interop.Common.AcadEntity)pline;
            
            GetAcadStatus(ref objACAD);

            // AddRegion returns an array of regions; only the first one is handed back through
            // reg.
            retObj=((Autodesk.AutoCAD.Interop.Common.AcadModelSpace)objACAD.ActiveDocument.ModelSpace).AddRegion(ent);

           

            regs=(object[])retObj;
            reg = (Autodesk.AutoCAD.Interop.Common.AcadRegion)(regs[0]);
            // The polyline only serves as the region's boundary, so it is removed from model space
            // once the region exists; the region stays.
            pline.Delete();
        }

        /// <summary>
        /// Same steps as regionAddFromWH, but the rectangle is centred on the point's X. With X 10
        /// and W 4 the corners run from X 8 to X 12, and from the point's Y up to Y+H.
        /// </summary>
        public static void regionAddFromRailing(ref Autodesk.AutoCAD.Interop.IAcadApplication objACAD, double W, double H, out Autodesk.AutoCAD.Interop.Common.AcadRegion reg, object TopLeftPoint)
        {
            double[] pt = (double[])TopLeftPoint;
            Autodesk.AutoCAD.Interop.Common.AcadEntity[] ent = new Autodesk.AutoCAD.Interop.Common.AcadEntity[1];
            Autodesk.AutoCAD.Interop.Common.AcadLWPolyline pline = null;
            double[] points = new double[8];
            object retObj = null;
            object[] regs = null;


            points[0] = pt[0]-W/2; points[1] = pt[1];
            points[2] = pt[0] + W/2; points[3] = pt[1];
            points[4] = pt[0] + W/2; points[5] = pt[1] + H;
            points[6] = pt[0]-W/2; points[7] = pt[1] + H;

            GetAcadStatus(ref objACAD);
            pline = (Autodesk.AutoCAD.Interop.Common.AcadLWPolyline)((Autodesk.AutoCAD.Interop.Common.AcadModelSpace)objACAD.ActiveDocument.ModelSpace).AddLightWeightPolyline(points);
            pline.Closed = true;


            ent[0] = (Autodesk.AutoCAD.Interop.Common.AcadEntity)pline;

            GetAcadStatus(ref objACAD);

            retObj =((Autodesk.AutoCAD.Interop.Common.AcadModelSpace)objACAD.ActiveDocument.ModelSpace).AddRegion(ent);



            regs = (object[])retObj;
            reg = (Autodesk.AutoCAD.Interop.Common.AcadRegion)(regs[0]);
            pline.Delete();
        }

        //RailingPolyline to Region
        public static void regionAddFromRailingPolyLine(ref Autodesk.AutoCAD.Interop.IAcadApplication objACAD, double W, double H, out Autodesk.AutoCAD.Interop.Common.AcadRegion reg, object TopLeftPoint)
        {
            // Variant built with Add3DPoly from X,Y,Z triples, with all four vertices at the
            // point's Z, so TopLeftPoint needs at least three elements; X is centred as in
            // regionAddFromRailing.
            double[] pt = (double[])TopLeftPoint;
            Autodesk.AutoCAD.Interop.Common.AcadEntity[] ent = new Autodesk.AutoCAD.Interop.Common.AcadEntity[1];
            Autodesk.AutoCAD.Interop.Common.Acad3DPolyline pline = null;
            double[] points = new double[12];
            object retObj = null;
            object[] regs = null;


            points[0] = pt[0] - W / 2; points[1] = pt[1]; points[2] = pt[2];
            points[3] = pt[0] + W / 2; points[4] = pt[1]; points[5] = pt[2];
            points[6] = pt[0] + W / 2; points[7] = pt[1] + H; points[8] = pt[2];
            points[9] = pt[0] - W / 2; points[10] = pt[1] + H; points[11] = pt[2];

            GetAcadStatus(ref objACAD);
            pline = (Autodesk.AutoCAD.Interop.Common.Acad3DPolyline)((Autodesk.AutoCAD.Interop.Common.AcadModelSpace)objACAD.ActiveDocument.ModelSpace).Add3DPoly(points);
            pline.Closed = true;


            ent[0] = (Autodesk.AutoCAD.Interop.Common.AcadEntity)pline;

            GetAcadStatus(ref objACAD);

            retObj = ((Autodesk.AutoCAD.Interop.Common.AcadModelSpace)objACAD.ActiveDocument.ModelSpace).AddRegion(ent);



            regs = (object[])retObj;
            reg = (Autodesk.AutoCAD.Interop.Common.AcadRegion)(regs[0]);
            pline.Delete();
        }


        /// <summary>
        /// Shows the StairCase dialog and, on OK, draws every StairCase row of the chosen group on
        /// the current floor. Each row gets a guide line from flight start to end, one step block
        /// per riser on the first pass, and railing post blocks at the chosen spacing on one or
        /// both sides. Any exception in the drawing work is caught and ignored, so a failure stops
        /// drawing without a message.
        /// </summary>
        public static void RailingStaircase(ref Autodesk.AutoCAD.Interop.IAcadApplication objACAD)
        {
            Autodesk.AutoCAD.Interop.Common.AcadLine l = null;
            Autodesk.AutoCAD.Interop.Common.AcadLine LincR = null;
            Autodesk.AutoCAD.Interop.Common.AcadLine ll = null;
            Autodesk.AutoCAD.Interop.Common.AcadLine llR = null;
            double hS, vS, angle2;
            hS = 0.0f;
            vS = 0.0f;
            angle2 = 0.0f;
            double[] InsPtR;
            InsPtR = new double[3];
            double[] RERT = new double[5];
            double[] tu = new double[3];
            double[] inClrL = new double[3];
            double[] inSL = new double[3];
            double[] inClrR = new double[3];
            double[] inSR = new double[3];
            // The current floor ID used in the row filter below.
            int floor = Convert.ToInt32(Program.CurrentFloor);

            // The ProgID takes the AutoCAD major version, the part of Version before the first
            // dot; a version string "N.x" gives "AutoCAD.AcCmColor.N".
            Autodesk.AutoCAD.Interop.Common.AcadAcCmColor acColor = (Autodesk.AutoCAD.Interop.Common.AcadAcCmColor)objACAD.GetInterfaceObject("AutoCAD.AcCmColor." + objACAD.Version.ToString().Substring(0, objACAD.Version.ToString().IndexOf(".")));
            acColor.SetRGB(230, 230, 230);
            BuildingDBase.StairCaseRow r = null;
            BuildingDBase.StairCaseRow rr = null;


            StairCase sc = new StairCase();

            string sy;
            if (sc.ShowDialog() == DialogResult.OK)
            {
                sy = sc.StairName;
                try
                {
                    // Single quotes in the stair name are doubled so the filter expression stays
                    // valid, and a null name concatenates as empty and matches GP ''. FID is
                    // compared as quoted text.
                    DataRow[] rows = ProESTMDI.ME.dsbuildingDBase.StairCase.Select("GP='" + (sy == null ? sy : sy.Replace("'", "''")) + "' and FID='" + floor + "'");

                    #region drawStaircase

                    for (int i = 0; i < rows.Length; i++)
                    {


                        r = (BuildingDBase.StairCaseRow)rows[i];

                        try
                        {
                            rr = null;
                            rr = (BuildingDBase.StairCaseRow)rows[i + 1];
                        }
                        catch { }

                        GetAcadStatus(ref objACAD);
                        // The step block for this row's SCN is built before any step is inserted
                        // under that name.
                        AutoCADUtil.MakeBlock_Step(ref objACAD, acColor, r.SCN);


                        // Rise per step is the height LT-LF divided by (the nearest whole number
                        // of rises for the RZR value in the first DT row, plus one), rounded to
                        // five places. For example, LT-LF 3000 and RZR 150 give 3000/(20+1) ≈
                        // 142.85714.
                        r.R = System.Math.Round((r.LT - r.LF) / (System.Math.Round((r.LT - r.LF) / Convert.ToDouble(ProESTMDI.ME.dsbuildingDBase.DT.Rows[0]["RZR"]), 0) + 1), 5);

                        // The step count is worked back from the rounded rise, so it can sit just
                        // off a whole number; in the example it is about 21.
                        hS = (r.LT - r.LF) / r.R;
                        vS = hS;



                        // Tread depth shares the flight length FL evenly over the steps; FL 5250
                        // over 21 steps gives 250.
                        r.T = r.FL / vS;

                        tu[0] = r.LINERow.SX;
                        tu[1] = r.LINERow.SY;
                        // The flight starts at the lower level LF; inClrL is its end at the upper
                        // level LT.
                        tu[2] = r.LF;


                        inClrL[0] = r.LINERow.EX;
                        inClrL[1] = r.LINERow.EY;
                        inClrL[2] = r.LT;



                        inSL[0] = tu[0];
                        inSL[1] = tu[1];
                        inSL[2] = tu[2];


                        GetAcadStatus(ref objACAD);
                        // The guide line stays in the drawing. Its Angle, measured from the X axis
                        // in the XY plane, gives the direction in which steps and posts advance.
                        l = ((Autodesk.AutoCAD.Interop.Common.AcadModelSpace)objACAD.ActiveDocument.ModelSpace).AddLine(tu, inClrL);

                        InsPtR[0] = tu[0];
                        InsPtR[1] = tu[1];
                        InsPtR[2] = tu[2];


                        // count ends each pass. RightSS and LeftSS set it to 2 at once, giving one
                        // pass, while TwoSides adds one per pass, giving a right pass then a left
                        // pass. stepsDrawn keeps the steps from being inserted again on the second
                        // pass.
                        int count = 0;
                        bool stepsDrawn = false;
                        do
                        {
                            if (sc.RightSS == true)
                            {
                                // The railing starts FW/2 minus the Core value from the flight
                                // start, shifted in X only, and one rise above the step base.
                                InsPtR[0] += (r.FW / 2 - Convert.ToDouble(sc.Core));
                                InsPtR[2] += r.R;
                                count = 2;
                            }
                            else if (sc.LeftSS == true)
                            {
                                InsPtR[0] -= (r.FW / 2 - Convert.ToDouble(sc.Core));
                                InsPtR[2] += r.R;
                                count = 2;
                            }
                            else if (sc.TwoSides == true)
                            {
                                InsPtR[0] += (r.FW / 2 - Convert.ToDouble(sc.Core));
                                InsPtR[2] += r.R;
                                count++;
                                if (count == 2)
                                {
                                    // The second TwoSides pass restarts from the flight start,
                                    // because InsPtR moved along the right side during the first
                                    // pass, and then shifts left.
                                    InsPtR[0] = tu[0];
                                    InsPtR[1] = tu[1];
                                    InsPtR[2] = tu[2];
                                    InsPtR[0] -= (r.FW / 2 - Convert.ToDouble(sc.Core));
                                    InsPtR[2] += r.R;
                                }
                            }

                            // Convert.ToInt32 rounds to the nearest integer, so a step count such
                            // as 20.99998 still gives 21 iterations.
                            for (int k = 0; k < Convert.ToInt32(vS); k++)
                            {
                                #region Production Code
                                // Block rotation is the flight direction minus a quarter turn.
                                angle2 = l.Angle - System.Math.PI / 2;

                                GetAcadStatus(ref objACAD);

                                if (!stepsDrawn)
                                {
                                    // Inserts the step block at inSL with FW, T and R. inSL then
                                    // moves one tread along the flight and one rise up; with angle
                                    // 0 and T 250, X grows by 250.
                                    AddBlock_step(ref objACAD, inSL, r.SCN, r.FW, r.T, r.R, angle2);

                                    inSL[0] = inSL[0] + r.T * System.Math.Cos(l.Angle);
                                    inSL[1] = inSL[1] + r.T * System.Math.Sin(l.Angle);
                                    inSL[2] = inSL[2] + r.R;
                                }


                                // Continous places a Railing post at every step, passing FW with 1
                                // for the other two values.
                                if (sc.Continous == true)
                                {
                                    AddBlock_step(ref objACAD, InsPtR, "Railing", r.FW, 1, 1, angle2);
                                    InsPtR[0] = InsPtR[0] + r.T * System.Math.Cos(l.Angle);
                                    InsPtR[1] = InsPtR[1] + r.T * System.Math.Sin(l.Angle);
                                    InsPtR[2] = InsPtR[2] + r.R;
                                }
                                else if (sc.OneInterval == true)
                                {
                                    // Steps k = 0, 2, 4 and so on get a post, and the post point
                                    // jumps two steps so it lines up with the next even k.
                                    if (k % 2 == 0)
                                    {
                                        AddBlock_step(ref objACAD, InsPtR, "Railing", r.FW, 1, 1, angle2);

                                        InsPtR[0] = InsPtR[0] + 2 * (r.T * System.Math.Cos(l.Angle));
                                        // Every-other spacing places a post on every second step and
                                        // moves it two treads along the flight and two rises in Z.
                                        InsPtR[1] = InsPtR[1] + 2 * (r.T * System.Math.Sin(l.Angle));
                                        InsPtR[2] = InsPtR[2] + 2 * r.R;
                                    }
                                }
                                else
                                {
                                    // When neither Continous nor OneInterval is set, posts go on
                                    // steps k = 0, 3, 6 and so on.
                                    if (k % 3 == 0)
                                    {
                                        AddBlock_step(ref objACAD, InsPtR, "Railing", r.FW, 1, 1, angle2);

                                        InsPtR[0] = InsPtR[0] + 3 * (r.T * System.Math.Cos(l.Angle));
                                        // Every-third spacing works the same way with a factor of 3 in
                                        // X, Y and Z, on every third step.
                                        InsPtR[1] = InsPtR[1] + 3 * (r.T * System.Math.Sin(l.Angle));
                                        InsPtR[2] = InsPtR[2] + 3 * r.R;
                                    }
                                }

                                #endregion
                            }
                            // Set after the first pass in every side mode.
                            stepsDrawn = true;
                        } while (count != 2);


                    }

                    #endregion
                }
                catch
                { }
            }


        }

        /// <summary>
        /// Draws one floor's staircases. It sets up and activates the floor's staircase layer, then
        /// collects the distinct trimmed GP names of StairCase rows on that floor whose WReq is
        /// true. These go to StairCaseDivide with a grey colour and zero offset and angle. Any
        /// exception shows a single message box instead of propagating.
        /// </summary>
        public static void straightflightStaircase(ref Autodesk.AutoCAD.Interop.IAcadApplication objACAD, int CurrentFloor, object TopLeftPoint)
        {

            try
            {
                // CurrentFloor is an FD row ID; if no row matches, row is null and the next use
                // throws into the catch.
                BuildingDBase.FDRow row = ProESTMDI.ME.dsbuildingDBase.FD.FindByID(CurrentFloor);
                GetAcadStatus(ref objACAD);
                ManagerLayer(ref objACAD, row.FN + "_StairCase", Autodesk.AutoCAD.Interop.Common.AcColor.acCyan, Program.TopLeftPoint, Program.BottomRightPoint);
                // The active layer is looked up under the floor name with an "AEC_" prefix and
                // "_StairCase" suffix; Layers.Item throws if no layer has that name, which lands
                // in the catch.
                objACAD.ActiveDocument.ActiveLayer = objACAD.ActiveDocument.Layers.Item("AEC_" + row.FN + "_StairCase");
                GetAcadStatus(ref objACAD);
                Autodesk.AutoCAD.Interop.Common.AcadAcCmColor acColor = (Autodesk.AutoCAD.Interop.Common.AcadAcCmColor)objACAD.GetInterfaceObject("AutoCAD.AcCmColor." + objACAD.Version.ToString().Substring(0, objACAD.Version.ToString().IndexOf(".")));
                acColor.SetRGB(230, 230, 230);
                ArrayList al = new ArrayList();

                System.Data.DataView dv = new System.Data.DataView();
                // DefaultView returns the table's shared view, so the FID filter set here stays on
                // it for any other code reading that view; the DataView created just above is
                // replaced.
                dv = ProESTMDI.ME.dsbuildingDBase.StairCase.DefaultView;
                dv.RowFilter = "FID=" + row["ID"];

                if (dv.Count > 0)
                {

                    foreach (DataRowView drv in dv)
                    {
                        // WReq is compared as lower-cased text, so both a boolean true (shown as
                        // "True") and the string "true" pass.
                        if (drv["WReq"].ToString().ToLower() == "true")
                        {
                            // ArrayList.Contains uses equality, so each trimmed GP is added once.
                            if (!al.Contains(drv["GP"].ToString().Trim()))
                            {
                                al.Add(drv["GP"].ToString().Trim());
                            }
                        }
                    }

                    double ang = 0.0;
                    StairCaseDivide(ref objACAD, CurrentFloor, TopLeftPoint, al, acColor, 0.0, ang);
                }
            }
            catch
            {
                // Shown for any failure in drawing this floor's staircases.
                PEWizard.wMsgBox(Program.Version + " finds it difficult to extrude StairCase." +
                 Environment.NewLine + "1.Reasons may be either automation error in AutoCAD." +
                 Environment.NewLine + "2.the extrusion angle is too acute." +
                 Environment.NewLine + "3.The data input may be invalid or beyond limits of scale.");
            }



        }
    }
}
