/*
 * Builds a rotatable 3D view of the active columns, beams, slabs and slab pits in the building
 * dataset and paints it into pnlSecnalView. Refresh3DViewData rebuilds the shared node list and
 * the solid list from the dataset and the option flags. ApplyAngle then centres the nodes, rotates
 * them and fits scale3D, UCX3D and UCY3D to the panel. Mouse handlers pan, rotate and zoom by
 * changing the nodes or those fields, set v3.PaintReinitiated and invalidate the panel. The Paint
 * handler clears that flag, returns early if it turns true again, and otherwise shades, sorts and
 * draws every face through an offscreen bitmap.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using MelnoNix;

namespace MelnoNix
{
    /// <summary>
    /// To Get 3D View
    /// </summary>
    public partial class View3D : Form
    {
        /// <summary>
        /// Holds the PaintReinitiated flag that the paint loops poll, the CalPaint flag written on
        /// mouse move, and the SlabID used to pick slab pits.
        /// </summary>
        private View3DProperties v3 = new View3DProperties();
        /// <summary>
        /// To Refresh The 3D view 
        /// </summary>
        private bool Show3D = true;
        /// <summary>
        /// Vertex list shared by all solids. Each Solid3D constructor receives it by ref, and the
        /// rotate methods and ApplyAngle move every node in place rather than copying it.
        /// </summary>
        private List<Node> nodes3D = new List<Node>();
        private List<Line3D> Lines3D = new List<Line3D>();
        /// <summary>
        /// Despite its name, this list holds every solid built by Refresh3DViewData (columns,
        /// beams, slabs and slab pits), and it is the only list the Paint handler draws.
        /// </summary>
        private List<Solid3D> grSolidColumns = new List<Solid3D>();
        private List<Solid3D> grSolidBeams = new List<Solid3D>();
        private List<Solid3D> grSolidSlabs = new List<Solid3D>();
        private Graphics grPanel3D;
        /// <summary>
        /// World-to-pixel factor applied in Paint after the UCX3D/UCY3D pixel translation.
        /// ApplyAngle sets it, and the mouse wheel multiplies it.
        /// </summary>
        private float scale3D = 1;
        /// <summary>
        /// Min/Max hold the X/Y extent of the nodes in world units; ApplyAngle and the rotate
        /// methods recompute them. UCX3D/UCY3D are the panel-pixel position of the world origin.
        /// </summary>
        private float MinX3D = -100, MaxX3D = 100, MinY3D = -100, MaxY3D = 100, UCX3D = 0, UCY3D = 0, UCZ3D = 0;
        /// <summary>
        /// Last cursor position in panel pixels, updated on every mouse move. It serves both as the
        /// base for drag deltas and as the wheel-zoom anchor.
        /// </summary>
        private double PrevX3D = 0, PrevY3D = 0, PrevZ3D = 0;
        /// <summary>
        /// True from a mouse-down over the armed panel until mouse-up. It is set for any button,
        /// but only middle and left drags do anything.
        /// </summary>
        private Boolean flgMove3D = false;
        /// <summary>
        /// Set by MouseHover and cleared by MouseLeave. Wheel, mouse-down and drag handling only
        /// run while it is true.
        /// </summary>
        private Boolean FlagS = false;
        /// <summary>
        /// False draws every face as a one-pixel outline. True fills only the faces returned by
        /// GetVisibleFaces, using the trackbar value as alpha.
        /// </summary>
        private Boolean flg3DSolid = false;

        public View3D()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Adds an extended window style to the form's creation parameters. Windows reads these
        /// only when the window handle is created, so the style is in place from the first paint.
        /// </summary>
        protected override CreateParams CreateParams
        {
            get
            {
                CreateParams cp = base.CreateParams;
                cp.ExStyle |= 0x02000000;   // Turn on WS_EX_COMPOSITED
                return cp;
            }
        }

        /// <summary>
        /// Builds the initial view at the same default angles as the reset button. Exceptions are
        /// caught and ignored, so the form still opens even if the dataset cannot be read.
        /// </summary>
        private void View3D_Load(object sender, EventArgs e)
        {
            try
            {
                Refresh3DViewData(45, 0, -30);
            }
            catch
            {
            }
        }

        /// <summary>
        /// Zooms about the last cursor position. The offset is moved by the same fraction as the
        /// scale, so the world point under the cursor stays in place. Example: UCX3D=100, cursor
        /// x=300, scale 2 puts world x=100 under the cursor; zooming in gives scale 3 and
        /// UCX3D=100-100=0, and 0+3*100 is still 300. Zooming out multiplies the scale by 2/3,
        /// which undoes one zoom-in exactly.
        /// </summary>
        protected override void OnMouseWheel(System.Windows.Forms.MouseEventArgs e)
        {
            try
            {
                if (FlagS == true)
                {
                    float xx = (float)PrevX3D;
                    float yy = (float)PrevY3D;
                    if (e.Delta > 0)
                    {
                        scale3D = scale3D + scale3D * 0.5f;
                        UCX3D = UCX3D - (xx - UCX3D) * 0.5f;
                        UCY3D = UCY3D - (yy - UCY3D) * 0.5f;
                    }
                    else if (e.Delta < 0)
                    {
                        scale3D = scale3D - scale3D * 0.33333334f;
                        UCX3D = UCX3D + (xx - UCX3D) * 0.33333334f;
                        UCY3D = UCY3D + (yy - UCY3D) * 0.33333334f;
                    }
                    v3.PaintReinitiated = true;
                    pnlSecnalView.Invalidate();
                }
            }
            catch (System.Exception err)
            {
                ErrorSystem.TraceService("Error Message : " + err.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now.ToString());
            }
        }

        /// <summary>
        /// Arms dragging only while the hover flag is set, so a press that starts outside a hovered
        /// panel does not pan or rotate.
        /// </summary>
        private void pnlSecnalView_MouseDown(object sender, MouseEventArgs e)
        {
            if (FlagS == true)
            {
                flgMove3D = true;
            }
        }

        /// <summary>
        /// While dragging, the middle button pans by the raw pixel delta. The left button rotates
        /// one degree per pixel: vertical movement about X, horizontal about Y. Rotations change
        /// the nodes directly and do not refit scale or offset.
        /// </summary>
        private void pnlSecnalView_MouseMove(object sender, MouseEventArgs e)
        {
            if (FlagS == true)
            {
                v3.CalPaint = true;
                if (flgMove3D == true)
                {
                    if (e.Button == MouseButtons.Middle)
                    {
                        // Skips the pan when either previous coordinate is 0, their starting
                        // value, so the first move after startup does not jump by the full cursor
                        // position.
                        if (PrevX3D != 0 && PrevY3D != 0)
                        {
                            UCX3D = UCX3D + (float)(e.X - PrevX3D);
                            UCY3D = UCY3D + (float)(e.Y - PrevY3D);

                            v3.PaintReinitiated = true;
                            pnlSecnalView.Invalidate();
                        }
                    }
                    else if (e.Button == MouseButtons.Left)
                    {
                        // The deltas come from the previous move event, not from the mouse-down
                        // point, so each event adds only the small step since the last one.
                        rotateX3D((e.Y - PrevY3D));
                        rotateY3D((e.X - PrevX3D));

                        v3.PaintReinitiated = true;
                        pnlSecnalView.Invalidate();
                    }
                }
            }
            else
            {
                v3.CalPaint = false;
            }

            // Recorded whether or not the panel is armed, so the next drag delta and the wheel
            // anchor always start from the latest cursor position.
            PrevX3D = e .X ;
            PrevY3D = e .Y ;
        }

        /// <summary>
        /// Runs only while Show3D is set. It replaces the node and solid lists with fresh ones and
        /// adds one Solid3D per enabled category from options row 0. It then calls ApplyAngle
        /// without restore, because the new nodes have not been rotated yet. The angles are passed
        /// as X, Y, Z, but ApplyAngle rotates about Z first.
        /// </summary>
        private void Refresh3DViewData(double XDeg, double YDeg, double ZDeg)
        {
            if (Show3D == true)
            {
                //Generate Data
                grPanel3D = pnlSecnalView.CreateGraphics();
                nodes3D = new List<Node>();

                grSolidColumns = new List<Solid3D>();
                // Options row 0 must exist. Its _3DShow flags, which the layer menu items write,
                // decide which categories are built.
                DBOptions.OptionsRow op = ProESTMDI.ME.dsReBarOptions.Options[0];
                BuildingDBase.FDRow fdR = ProESTMDI.ME.dsbuildingDBase.FD.FindByID(Convert.ToInt32(Program.CurrentFloor));

                #region Column
                if (op._3DShowColumns == true)
                {
                    // Only rows whose ACT column equals 1 are built. Every beam and slab becomes a
                    // Solid3D in this same list, each category with its own base colour.
                    foreach (BuildingDBase.COLRow EMemC in ProESTMDI.ME.dsbuildingDBase.COL.Select("ACT=1"))
                    {
                        grSolidColumns.Add(new Solid3D(GraphElement.Column, ref nodes3D, EMemC.PLINERow, Color.FromArgb(98, 202, 202), EMemC.ID, (float)EMemC.LF, (float)EMemC.LT));
                    }
                }
                #endregion

                #region Beam
                if (op._3DShowBeams == true)
                {

                    foreach (BuildingDBase.BEAMRow EMemB in ProESTMDI.ME.dsbuildingDBase.BEAM.Select("ACT=1"))
                    {
                        // Tbl equal to "line", ignoring case, looks the geometry up in LINE. Any
                        // other value is looked up in ARC. A beam whose geometry row is missing is
                        // silently left out.
                        if (EMemB.Tbl.ToLower() == "line")
                        {
                            BuildingDBase.LINERow MyLine = ProESTMDI.ME.dsbuildingDBase.LINE.FindByID(EMemB.RID);
                            if (MyLine != null)
                            {
                                grSolidColumns.Add(new Solid3D(GraphElement.Beam, ref nodes3D,
                                    MyLine, EMemB.B, EMemB.LF, EMemB.LT, EMemB.ID, Color.FromArgb(68, 144, 190)));
                            }
                        }
                        else
                        {
                            BuildingDBase.ARCRow ARC = ProESTMDI.ME.dsbuildingDBase.ARC.FindByID(EMemB.RID);
                            if (ARC != null)
                            {
                                grSolidColumns.Add(new Solid3D(GraphElement.Beam, ref nodes3D,
                                    ARC, EMemB.B, EMemB.LF, EMemB.LT, EMemB.ID, Color.FromArgb(68, 144, 190)));
                            }
                        }
                    }
                }
                #endregion

                #region Slab
                if (op._3DShowSlabs == true)
                {
                    foreach (BuildingDBase.SLABRow EMemS in ProESTMDI.ME.dsbuildingDBase.SLAB.Select("ACT=1"))
                    {
                        // Slabs on the floor whose FN is "Plinth" are not drawn. The slab-pit
                        // block below applies the same rule.
                        if (EMemS.FDRow.FN != "Plinth")
                        {
                            grSolidColumns.Add(new Solid3D(GraphElement.Slab, ref nodes3D,
                                EMemS.PLINERow, Color.FromArgb(112, 117, 120), EMemS.ID, (float)EMemS.LF, (float)EMemS.LT));
                        }
                    }
                }
                #endregion

                #region Slab Panel
                if (op._3DShowSlabPanels == true)
                {
                    try
                    {
                        // Pits are limited to the slab in v3.SlabID and the current floor. Errors
                        // in this block alone are logged and the refresh still goes on to
                        // ApplyAngle.
                        DataRow[] dtrsp = ProESTMDI.ME.dsbuildingDBase.SlabPits.Select("SID=" + v3.SlabID + " AND FID=" + Program.CurrentFloor + "");
                        if (dtrsp.Length > 0)
                        {
                            foreach (BuildingDBase.SlabPitsRow SpR in dtrsp)
                            {
                                if (SpR.FDRow.FN != "Plinth")
                                {
                                    grSolidColumns.Add(new Solid3D(GraphElement.SlabPit, ref nodes3D,
                                                       SpR.Coordinates, Color.FromArgb(112, 117, 120), SpR.SPID, (float)SpR.LF, (float)SpR.LT));
                                }
                            }
                        }
                    }
                    catch (System.Exception ex)
                    {
                        ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now.ToString());
                    }
                }

                #endregion

                //ApllyTransformation
                ApplyAngle(XDeg, YDeg, ZDeg, false);
            }
        }

        /// <summary>
        /// Fits the nodes to the panel for the given angles. With Original true, each node's
        /// Restore is called first, which the view menu uses to start from the stored positions.
        /// The X/Y extent is measured, the nodes are centred on the origin, they are rotated about
        /// Z, then X, then Y, and scale3D and the offsets are derived. The order matters because
        /// rotations do not commute.
        /// </summary>
        private void ApplyAngle(double XDeg, double YDeg, double ZDeg, bool Original)
        {
            MinY3D = float.MaxValue;
            MinX3D = float.MaxValue;
            MaxX3D = float.MinValue;
            MaxY3D = float.MinValue;
            //To check the Dimension of the entire data
            foreach (Node N in nodes3D)
            {
                if (Original == true)
                {
                    N.Restore();
                }
                if (MinX3D > N.X)
                {
                    MinX3D = (float)N.X;
                }
                if (MinY3D > N.Y)
                {
                    MinY3D = (float)N.Y;
                }
                if (MaxX3D < N.X)
                {
                    MaxX3D = (float)N.X;
                }
                if (MaxY3D < N.Y)
                {
                    MaxY3D = (float)N.Y;
                }
            }

            //Centerlaize the data
            foreach (Node N in nodes3D)
            {
                // Moves the bounding-box centre to the origin. Example: X from 10 to 30 has centre
                // 20, so node 10 becomes 10-10-10=-10 and node 30 becomes 10. Rotations then turn
                // about the model's middle.
                N.X = N.X - MinX3D - (MaxX3D - MinX3D) / 2;
                N.Y = N.Y - MinY3D - (MaxY3D - MinY3D) / 2;
            }
            rotateZ3D(ZDeg);
            rotateX3D(XDeg);
            rotateY3D(YDeg);

            //To check the Dimension of the entire data
            foreach (Node N in nodes3D)
            {
                // By this point the bounds already describe the rotated nodes, because rotateX3D
                // resets Y and rotateY3D resets X. This pass leaves them unchanged.
                if (MinX3D > N.X)
                {
                    MinX3D = (float)N.X;
                }
                if (MinY3D > N.Y)
                {
                    MinY3D = (float)N.Y;
                }
                if (MaxX3D < N.X)
                {
                    MaxX3D = (float)N.X;
                }
                if (MaxY3D < N.Y)
                {
                    MaxY3D = (float)N.Y;
                }
            }
            grPanel3D = pnlSecnalView.CreateGraphics();
            // Fits the larger world extent into the matching panel dimension at 95%. Example: an X
            // extent of 200 against a Y extent of 100 on a 942-pixel-wide panel gives 942/200*0.95
            // ≈ 4.47 pixels per unit.
            if ((MaxX3D - MinX3D) > (MaxY3D - MinY3D))
            {
                this.scale3D = grPanel3D.VisibleClipBounds.Width / (MaxX3D - MinX3D) * 0.95f;
            }
            else
            {
                this.scale3D = grPanel3D.VisibleClipBounds.Height / (MaxY3D - MinY3D) * 0.95f;
            }

            // Places MinX at the left edge plus a margin of scale*0.95 pixels, and MinY at the top
            // edge. Example: MinX=-100 and scale 4.47 give UCX3D ≈ 447+4.25 ≈ 451.
            UCX3D = -MinX3D * scale3D + scale3D * 0.95f;
            UCY3D = -(MinY3D * scale3D);

            pnlSecnalView.Invalidate();
        }

        /// <summary>
        /// Clears PaintReinitiated, then draws into a panel-sized bitmap. The translate is followed
        /// by a prepended scale, so screen = UC + scale*world, the same mapping the wheel-zoom
        /// arithmetic assumes.
        /// </summary>
        private void pnlSecnalView_Paint(object sender, PaintEventArgs e)
        {
            if (Show3D == true)
            {
                try
                {
                    v3.PaintReinitiated = false;
                    Bitmap BMP = new Bitmap(pnlSecnalView.Width, pnlSecnalView.Height);
                    grPanel3D = Graphics.FromImage(BMP);
                    //Clear the Image
                    grPanel3D.Clear(pnlSecnalView.BackColor);
                    grPanel3D.SmoothingMode = SmoothingMode.HighQuality;
                    grPanel3D.CompositingQuality = CompositingQuality.HighSpeed;
                    grPanel3D.InterpolationMode = InterpolationMode.HighQualityBicubic;
                    grPanel3D.TranslateTransform(UCX3D, UCY3D);

                    grPanel3D.ScaleTransform(scale3D, scale3D);
                    SolidBrush BrSolid = new SolidBrush(Color.Red);
                    // A width of 0 makes GDI+ draw a one-pixel line whatever the scale transform
                    // is.
                    Pen PnWireFrame = new Pen(Color.White, 0);

                    // -- Draw the Data with coloring
                    DBOptions.OptionsRow op = ProESTMDI.ME.dsReBarOptions.Options[0];
                    List<Polygon3D> Faces = new List<Polygon3D>();
                    double incrd = 256;

                    int red1 = 255;
                    int green1 = 255;
                    int blue1 = 255;

                    List<Node> se = new List<Node>();
                    Solid3D S=null ;
                    Polygon3D F1 = null;

                    #region Column

                    {
                        for (int i = 0; i < grSolidColumns.Count; i++)
                        {
                            if (v3.PaintReinitiated == true)
                            {
                                return;
                            }
                            S = grSolidColumns[i];
                            // Shading restarts at each solid and brightens each later face by 0.25
                            // of the base colour. Example: red 98 gives 73, 98, 122, 147 for faces
                            // 0 to 3. Channels are capped at 255.
                            incrd = 0;
                            Color Co = S.Color;
                            if (S.Selected == true)
                            {
                                Co = S.SelectedColor;
                            }

                            for (int j = 0; j < (flg3DSolid == true ? grSolidColumns[i].GetVisibleFaces.Count : grSolidColumns[i].Faces.Count); j++)
                            {
                                if (v3.PaintReinitiated == true)
                                {
                                    return;
                                }
                                if (flg3DSolid == true)
                                {
                                    F1 = grSolidColumns[i].GetVisibleFaces[j];
                                }
                                else
                                {
                                    F1 = grSolidColumns[i].Faces[j];
                                }
                                red1 = Math.Abs((int)((Co.R * .75 + (Co.R * incrd))));
                                green1 = Math.Abs((int)((Co.G * .75 + (Co.G * incrd))));
                                blue1 = Math.Abs((int)((Co.B * .75 + (Co.B * incrd))));

                                // The colour is stored on the face object itself, so it stays on
                                // that face after this paint.
                                F1.Color = Color.FromArgb(red1 <= 255 ? red1 : 255, green1 <= 255 ? green1 : 255, blue1 <= 255 ? blue1 : 255);


                                Faces.Add(F1);
                                incrd = incrd + 0.25;
                            }
                        }

                        // Sorts the faces of all solids together using Polygon3D's own comparison.
                        // Later faces paint over earlier ones, so this order decides what overlaps
                        // in solid mode.
                        Faces.Sort();

                        Polygon3D F = null;

                        for (int j = 0; j < Faces.Count; j++)
                        {
                            if (v3.PaintReinitiated == true)
                            {
                                return;
                            }
                            try
                            {


                                F = Faces[j];
                                // Faces whose FaceVisible returns false for the bitmap's clip
                                // bounds are skipped. An error on one face is logged and drawing
                                // goes on with the next face.
                                if (F.FaceVisible(grPanel3D.VisibleClipBounds) == true)
                                {
                                    if (flg3DSolid == true)
                                    {
                                        // The alpha is the trackbar value, which runs from 0
                                        // (fully transparent) to 240 and starts at 150.
                                        BrSolid.Color = Color.FromArgb(tbTransparency.Value, F.Color);
                                        grPanel3D.FillPolygon(BrSolid, F.Points);
                                    }
                                    else
                                    {
                                        PnWireFrame.Color = F.Color;
                                        grPanel3D.DrawPolygon(PnWireFrame, F.Points);
                                    }
                                }
                            }
                            catch (System.Exception ex)
                            {
                                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now.ToString());
                            }
                        }
                    }
                    #endregion
                    //Add the temporary graphics to the main graphics object
                    IntPtr dc1 = grPanel3D.GetHdc();
                    // The bitmap's device context is combined into the panel's with the raster
                    // operation named SRCINVERT. Both handles are released before either Graphics
                    // is used again, because GDI+ calls fail while a Graphics' HDC is held. After
                    // that, DrawImage paints the bitmap itself.
                    IntPtr dc2 = e.Graphics.GetHdc();
                    const int SRCINVERT = 0x00660046;
                    BitBlt(dc2, 0, 0, pnlSecnalView.Width, pnlSecnalView.Height, dc1, 0, 0, SRCINVERT);
                    grPanel3D.ReleaseHdc(dc1);
                    e.Graphics.ReleaseHdc(dc2);
                    e.Graphics.DrawImage(BMP, 0, 0);

                    BMP.Dispose();
                    grPanel3D.Dispose();
                    BrSolid.Dispose();
                    PnWireFrame.Dispose();
                }
                catch (System.Exception ex)
                {
                    ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now.ToString());
                }
            }
        }
        /// <summary>
        /// Win32 block-transfer call used by the Paint handler on the two device contexts.
        /// </summary>
        [DllImport("gdi32.dll")]
        private static extern bool BitBlt(IntPtr hdcDest, int nXDest, int nYDest, int nWidth, int nHeight, IntPtr hdcSrc, int nXSrc, int nYSrc, Int32 dwRop);

        [DllImport("user32.dll")]
        public static extern IntPtr GetDC(IntPtr hwnd);
        [DllImport("user32.dll")]
        public static extern IntPtr ReleaseDC(IntPtr hwnd, IntPtr hdc);

        /// <summary>
        /// Ends the drag for every button. The hover flag stays as it is.
        /// </summary>
        private void pnlSecnalView_MouseUp(object sender, MouseEventArgs e)
        {
            if (Show3D == true)
            {
                flgMove3D = false;
            }
        }

        /// <summary>
        /// Arms the wheel and drag handlers and focuses the panel. They stay armed until MouseLeave
        /// clears FlagS.
        /// </summary>
        private void pnlSecnalView_MouseHover(object sender, EventArgs e)
        {
            if (Show3D == true)
            {
                FlagS = true;
                pnlSecnalView.Focus();
            }
        }

        /// <summary>
        /// The image and tooltip are set for the mode being switched to, and the flag is flipped
        /// afterwards. The transparency trackbar is enabled only in solid mode, the only mode that
        /// reads it.
        /// </summary>
        private void btn3DSolid_Click(object sender, EventArgs e)
        {
            if (Show3D == true)
            {
                if (flg3DSolid == true)
                {
                    btn3DSolid.BackgroundImage = Properties.Resources .ThreeDSolid ;
                    tbTransparency.Enabled = false;
                    ttpTextBoxes.SetToolTip(btn3DSolid, "Click here toggle the 3D Wireframe to 3D Solid");
                }
                else
                {
                    tbTransparency.Enabled = true;
                    btn3DSolid.BackgroundImage = Properties.Resources.ThreeDWireFrame;
                    ttpTextBoxes.SetToolTip(btn3DSolid, "Click here toggle the 3D Solid to 3D Wireframe");
                }
                flg3DSolid = !flg3DSolid;
                v3.PaintReinitiated = true;
                pnlSecnalView.Invalidate();
            }
        }

        /// <summary>
        /// Redraws at once so the new alpha shows while the slider moves.
        /// </summary>
        private void tbTransparency_ValueChanged(object sender, EventArgs e)
        {
            if (Show3D == true)
            {
                v3.PaintReinitiated = true;
                pnlSecnalView.Invalidate();
            }
        }

        /// <summary>
        /// Picks the angles from the first two characters of the clicked item's Text ("To", "Bo",
        /// "Fr", "Ba", "Le", "Ri", "SW", "SE", "NE", "NW"). Renamed items must keep these prefixes;
        /// an unknown prefix falls through to 0,0,0, the top view. Nodes are restored before
        /// rotating, so views do not build on earlier rotations. The Refresh item is wired to
        /// btnResetSecnal_Click instead.
        /// </summary>
        private void cms3DViews_Click(object sender, EventArgs e)
        {
            try
            {
                if (Show3D == true)
                {
                    ToolStripMenuItem MyTsmi = (ToolStripMenuItem)sender;
                   
                    float XDeg = 0, YDeg = 0, ZDeg = 0;
                    string tag = MyTsmi.Text.Substring(0, 2);
                    switch (tag)
                    {
                        case "To": XDeg = 0; YDeg = 0; ZDeg = 0; break;
                        case "Bo": XDeg = 180; YDeg = 0; ZDeg = 180; break;
                        case "Fr": XDeg = 90; YDeg = 0; ZDeg = 0; break;
                        case "Ba": XDeg = 90; YDeg = 0; ZDeg = 180; break;
                        case "Le": XDeg = 90; YDeg = 0; ZDeg = -90; break;
                        case "Ri": XDeg = 90; YDeg = 0; ZDeg = 90; break;
                        case "SW": XDeg = 45; YDeg = 0; ZDeg = -30; break;
                        case "SE": XDeg = 45; YDeg = 0; ZDeg = 30; break;
                        case "NE": XDeg = 45; YDeg = 0; ZDeg = 120; break;
                        case "NW": XDeg = 45; YDeg = 0; ZDeg = 210; break;
                        default:
                            //nothing to do
                            break;
                    }
                    ApplyAngle(XDeg, YDeg, ZDeg, true);
                }
            }
            catch (System.Exception err)
            {
                ErrorSystem.TraceService("Error Message : " + err.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now.ToString());
            }
        }

        /// <summary>
        /// Rebuilds everything from the dataset, picking up layer changes made since the last
        /// rebuild. It uses the same angles as the SW Isometric entry.
        /// </summary>
        private void btnResetSecnal_Click(object sender, EventArgs e)
        {
            Refresh3DViewData(45, 0, -30);
        }

        /// <summary>
        /// Rotates the nodes in the X-Y plane by theta degrees and recomputes both X and Y bounds.
        /// Example: 90° turns (1,0) into (0,1).
        /// </summary>
        private void rotateZ3D(double theta)
        {
            // convert to radians
            double s = Math.Sin(theta * Math.PI / 180);
            double c = Math.Cos(theta * Math.PI / 180);
            MinX3D = float.MaxValue;
            MinY3D = float.MaxValue;
            MaxX3D = float.MinValue;
            MaxY3D = float.MinValue;
            foreach (Node N in nodes3D)
            {
                double x = N.X;
                double y = N.Y;
                N.X = x * c - y * s;
                N.Y = y * c + x * s;
                if (MinX3D > N.X)
                {
                    MinX3D = (float)N.X;
                }
                if (MinY3D > N.Y)
                {
                    MinY3D = (float)N.Y;
                }
                if (MaxX3D < N.X)
                {
                    MaxX3D = (float)N.X;
                }
                if (MaxY3D < N.Y)
                {
                    MaxY3D = (float)N.Y;
                }
            }
        }

        /// <summary>
        /// Rotates in the X-Z plane. Y does not change, so only the X bounds are reset and
        /// recomputed. Example: 90° turns x=1,z=0 into x=0,z=1.
        /// </summary>
        private void rotateY3D(double theta)
        {
            // convert to radians
            double s = Math.Sin(theta * Math.PI / 180);
            double c = Math.Cos(theta * Math.PI / 180);
            MinX3D = float.MaxValue;
            MaxX3D = float.MinValue;
            foreach (Node N in nodes3D)
            {
                double x = N.X;
                double z = N.Z;

                N.X = x * c - z * s;
                N.Z = z * c + x * s;
                if (MinX3D > N.X)
                {
                    MinX3D = (float)N.X;
                }
                if (MaxX3D < N.X)
                {
                    MaxX3D = (float)N.X;
                }
            }
        }

        /// <summary>
        /// Rotates in the Y-Z plane. X does not change, so only the Y bounds are reset and
        /// recomputed.
        /// </summary>
        private void rotateX3D(double theta)
        {
            // convert to radians
            double s = Math.Sin(theta * Math.PI / 180);
            double c = Math.Cos(theta * Math.PI / 180);
            MinY3D = float.MaxValue;
            MaxY3D = float.MinValue;
            foreach (Node N in nodes3D)
            {
                double y = N.Y;
                double z = N.Z;
                N.Y = y * c - z * s;
                N.Z = z * c + y * s;
                if (MinY3D > N.Y)
                {
                    MinY3D = (float)N.Y;
                }
                if (MaxY3D < N.Y)
                {
                    MaxY3D = (float)N.Y;
                }
            }
        }

        /// <summary>
        /// Disarms wheel and drag handling. flgMove3D is left as it is until the next mouse-up.
        /// </summary>
        private void pnlSecnalView_MouseLeave(object sender, EventArgs e)
        {
            if (Show3D == true)
            {
                FlagS = false;
            }
        }

        /// <summary>
        /// Only processes pending messages. The fit from ApplyAngle is kept until reset or a
        /// view-menu click recomputes it.
        /// </summary>
        private void pnlSecnalView_SizeChanged(object sender, EventArgs e)
        {
            System.Windows.Forms.Application.DoEvents();
        }

        /// <summary>
        /// Shared handler for the layer items, dispatched on the item's lowercase Name.
        /// CheckOnClick has already toggled Checked when Click is raised, so the flag gets the new
        /// state. The view is not rebuilt here; changes appear after Refresh. Footings has no case
        /// and falls to default.
        /// </summary>
        private void tsm3DLayersFootings_Click(object sender, EventArgs e)
        {
            try
            {
                ToolStripMenuItem tsmi = (ToolStripMenuItem)sender;
                DBOptions.OptionsRow op = ProESTMDI.ME.dsReBarOptions.Options[0];
                switch (tsmi.Name.ToLower())
                {
                    case "tsm3dlayersstaircases":
                        if (tsm3DLayersStaircases.Checked == true)
                        {
                            op._3DShowStaircases = true;
                        }
                        else
                        {
                            op._3DShowStaircases = false;
                        }

                        break;

                    case "tsm3dlayersslab":

                        if (tsm3DLayersSlab.Checked == true)
                        {
                            op._3DShowSlabs = true;
                        }
                        else
                        {
                            op._3DShowSlabs = false;
                        }

                        break;

                    case "tsm3dlayerswalls":
                        if (tsm3DLayersWalls.Checked == true)
                        {
                            op._3DShowWalls = true;
                        }
                        else
                        {
                            op._3DShowWalls = false;
                        }
                        break;

                    case "tsm3dlayersbeams":
                        if (tsm3DLayersBeams.Checked == true)
                        {
                            op._3DShowBeams = true;
                        }
                        else
                        {
                            op._3DShowBeams = false;
                        }
                        break;

                    case "tsm3dlayerscolumns":

                        if (tsm3DLayersColumns.Checked == true)
                        {
                            op._3DShowColumns = true;
                        }
                        else
                        {
                            op._3DShowColumns = false;
                        }
                        break;

                    default:
                        break;
                }
                // Commits the edited options row as unchanged in the options dataset.
                ProESTMDI.ME.dsReBarOptions.AcceptChanges();
            }
            catch (System.Exception ex)
            {
                ErrorSystem.TraceService("Error Message : " + ex.Message + ", Method Name : " + MethodBase.GetCurrentMethod().Name.ToString() + ", Time : " + DateTime.Now.ToString());
            }
        }

        /// <summary>
        /// Closes the form. This button is hidden, and its DialogResult is Cancel.
        /// </summary>
        private void btnClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }
    }
}
