/*
 * Maps a world coordinate system whose Y axis points up onto a GDI+ surface whose Y axis points
 * down, and draws shapes and text through that mapping. Origin places the world origin at one
 * eighth of the panel width and two thirds of its height, and stores it in OX and OY. Every mapped
 * GS method and MousePointer read those offsets, so Origin must run before drawing, or the offsets
 * stay zero. A world point maps to OX + X / ScaleX, OY - Y / ScaleY, and MousePointer inverts this
 * to turn a mouse position back into world units. SetScale and the two properties change the zoom
 * that all calls share.
 */
using System.Drawing;

namespace MelnoNix
{
    class DrawingFunctions
    {
        /// <summary>
        /// Screen position of the world origin in pixels, set by Origin.
        /// </summary>
        public float OX;
        public float OY;
        /// <summary>
        /// World units per pixel: the GS methods divide by these, so larger values shrink the
        /// drawing.
        /// </summary>
        public float ScaleX;
        public float ScaleY;

        //Draw Functions start here
        public DrawingFunctions()
        {
            ScaleX = 1.0f;
            ScaleY = 1.0f;
        }                

        /// <summary>
        /// Adds EX and EY to the scales as zoom steps. Only ScaleX is tested, and ScaleY follows
        /// whichever branch ScaleX picks.
        /// </summary>
        public void SetScale(float EX, float EY)
        {
            // The range test uses the scale before the step is applied, so a step can carry ScaleX
            // past 10 or below 0.07; from there a step back towards the range is added as asked,
            // and one further out is subtracted, which turns it back.
            if ((ScaleX < 10.0f || EX < 0) && (ScaleX > 0.07 || EX > 0))
            {
                ScaleX = ScaleX + EX;
                ScaleY = ScaleY + EY;
            }
            else
            {
                ScaleX = ScaleX - EX;
                ScaleY = ScaleY - EY;
            }
        }

        /// <summary>
        /// For an 800 by 600 panel this gives OX 100 and OY 400.
        /// </summary>
        public PointF Origin(float PanelW, float PanelH)
        {
            OX = PanelW /8;
            OY = (float)(PanelH / 1.5);
            return new PointF(OX,OY);
        }

        /// <summary>
        /// Inverts the drawing mapping: with OX 100, OY 400 and scale 2, a click at (300, 100)
        /// gives world (400, 600), and GSLine draws world X 400 back at pixel 400 / 2 + 100 = 300.
        /// </summary>
        public PointF MousePointer(float eX, float eY)
        {            
            PointF Pnt = new PointF((eX - OX) * ScaleX, (OY - eY) * ScaleY);
            return Pnt;
        }

        public void GSRectangle(Graphics gr, Pen Pn, float X, float Y, float W, float H)
        {
            // Y is the top edge in world units, so the rectangle runs from Y down to Y - H in
            // world terms.
            gr.DrawRectangle(Pn, OX + X / ScaleX, OY - Y / ScaleY, W / ScaleX, H / ScaleY);
        }

        public void GSText(Graphics gr, Brush br, string Txt, Font fnt, float X, float Y, float H)
        {
            // The font size is divided by ScaleX so text zooms with the shapes, and the measured
            // size centres the text on (X, Y).
            Font fnt1 = new Font(fnt.FontFamily, fnt.Size / ScaleX,FontStyle.Bold);
            SizeF sizF = gr.MeasureString(Txt, fnt1);           
            gr.DrawString(Txt, fnt1, br, X / ScaleX - sizF.Width / 2 + OX,
                OY - Y / ScaleY - sizF.Height / 2);
        }

        public void GSRFText(Graphics gr, Brush br, string Txt, Font fnt, float X, float Y, float H, bool horiz)
        {            
            Font fnt1 = new Font(fnt.FontFamily, fnt.Size, FontStyle.Bold);
            SizeF sizF = gr.MeasureString(Txt, fnt1);
            // Draws labels outside the drawing. A horizontal label sits 2 pixels from the left
            // edge at world height Y. Any other label sits at world X, 15 pixels above the bottom
            // of the visible area. The font here is not scaled.
            if (horiz)
                gr.DrawString(Txt, fnt1, br, 2, OY - Y / ScaleY - sizF.Height/2);
            else
            {
                gr.DrawString(Txt, fnt1, br, X / ScaleX - sizF.Width / 2 + OX, gr.VisibleClipBounds.Height-15);
            }         
        }

        public void GSLine(Graphics gr, Pen Pn, float X1, float Y1, float X2, float Y2)
        {
            gr.DrawLine(Pn, X1 / ScaleX + OX, OY - Y1 / ScaleY, X2 / ScaleX + OX, OY - Y2 / ScaleY);
        }

        public void GSLines(Graphics gr, Pen Pn, PointF[] Points)
        {
            // The caller's array is overwritten with pixel positions, so passing the same array
            // again transforms it twice.
            for (int i = 0; i < Points.Length; i++)
            {
                Points[i].X = Points[i].X / ScaleX + OX;
                Points[i].Y = OY - Points[i].Y / ScaleY;
            }
            gr.DrawLines(Pn, Points);
        }

        public void GSPolygon(Graphics gr, Pen Pn, PointF[] Points)
        {
            for (int i = 0; i < Points.Length; i++)
            {
                Points[i].X = Points[i].X / ScaleX + OX;
                Points[i].Y = OY - Points[i].Y / ScaleY;
            }
            gr.DrawPolygon(Pn, Points);
        }

        public void GSString(Graphics gr, string str, Font fnt, Brush brush, PointF pnts)
        {
            // Draws at pixel coordinates with no mapping or scaling.
            gr.DrawString(str, fnt, brush, pnts);
        }

        public void GSArc(Graphics gr, Pen Pn, float X, float Y, float W, float H, float STA, float SWA)
        {
            // Any exception from DrawArc is swallowed, so a bad arc is skipped instead of ending
            // the paint.
            try
            {
                gr.DrawArc(Pn, OX + X / ScaleX, OY - Y / ScaleY, W / ScaleX, H / ScaleY, STA, SWA);
            }
            catch
            { }
        }

        public void GSEllipse(Graphics gr, Pen Pn, float X, float Y, float W, float H)
        {
            // Here the offset is added after dividing by the scale, as for the other shapes.
            gr.DrawEllipse(Pn, OX + X / ScaleX, OY - Y / ScaleY, W / ScaleX, H / ScaleY);
        }

        public void GSPie(Graphics gr, Pen Pn, float X, float Y, float W, float H, float STA, float SWA)
        {
            // The angles go to GDI+ unchanged, so they run clockwise on screen while world Y
            // points up.
            gr.DrawPie(Pn, OX + X / ScaleX, OY - Y / ScaleY, W / ScaleX, H / ScaleY, STA, SWA);
        }

        public void GSBezier(Graphics gr, Pen Pn, PointF Point1, PointF Point2, PointF Point3, PointF Point4)
        {
            // PointF is a struct, so only these copies change and the caller's points stay in
            // world units.
            Point1.X = Point1.X / ScaleX + OX;
            Point1.Y = OY - Point1.Y / ScaleY;
            Point2.X = Point2.X / ScaleX + OX;
            Point2.Y = OY - Point2.Y / ScaleY;
            Point3.X = Point3.X / ScaleX + OX;
            Point3.Y = OY - Point3.Y / ScaleY;
            Point4.X = Point4.X / ScaleX + OX;
            Point4.Y = OY - Point4.Y / ScaleY;
            gr.DrawBezier(Pn, Point1, Point2, Point3, Point4);
        }

        public void GSBezier(Graphics gr, Pen Pn, float X1, float Y1,
            float X2, float Y2, float X3, float Y3, float X4, float Y4)
        {
            gr.DrawBezier(Pn, OX + X1 / ScaleX, OY - Y1 / ScaleY, OX + X2 / ScaleX, OY - Y2 / ScaleY, OX + X3 / ScaleX,
                OY - Y3 / ScaleY, OX + X4 / ScaleX, OY - Y4 / ScaleY);
        }

        public void GSCurve(Graphics gr, Pen Pn, PointF[] Points)
        {
            // As in GSLines, the passed array is changed in place.
            for (int i = 0; i < Points.Length; i++)
            {
                Points[i].X = Points[i].X / ScaleX + OX;
                Points[i].Y = OY - Points[i].Y / ScaleY;
            }
            gr.DrawCurve(Pn, Points);
        }

        public void GSClosedCurve(Graphics gr, Pen Pn, PointF[] Points)
        {
            for (int i = 0; i < Points.Length; i++)
            {
                Points[i].X = Points[i].X / ScaleX + OX;
                Points[i].Y = OY - Points[i].Y / ScaleY;
            }
            gr.DrawClosedCurve(Pn, Points);
        }

        public void GSRectangleFill(Graphics gr, Brush Br, float X, float Y, float W, float H)
        {
            gr.FillRectangle(Br, OX + X / ScaleX, OY - Y / ScaleY, W / ScaleX, H / ScaleY);
        }

        public void GSString(Graphics gr, string str, Brush Br, Font fontType, float X, float Y)
        {
            // The point is the top-left corner of the text, and unlike GSText the font keeps its
            // size at any scale.
            gr.DrawString(str, fontType, Br, OX + X / ScaleX, OY - Y / ScaleY);
        }

        public void GSPolygonFill(Graphics gr, Brush Br, PointF[] Points)
        {
            for (int i = 0; i < Points.Length; i++)
            {
                Points[i].X = Points[i].X / ScaleX + OX;
                Points[i].Y = OY - Points[i].Y / ScaleY;
            }
            gr.FillPolygon(Br, Points);
        }

        public void GSEllipseFill(Graphics gr, Brush Br, float X, float Y, float W, float H)
        {
            gr.FillEllipse(Br, OX + X / ScaleX, OY - Y / ScaleY, W / ScaleX, H / ScaleY);
        }

        public void GSPieFill(Graphics gr, Brush Br, float X, float Y, float W, float H, float STA, float SWA)
        {
            // Both angles are used as passed in, as in GSPie.
            gr.FillPie(Br, OX + X / ScaleX, OY - Y / ScaleY, W / ScaleX, H / ScaleY, STA, SWA);
        }

        public void GSClosedCurveFill(Graphics gr, Brush Br, PointF[] Points)
        {
            for (int i = 0; i < Points.Length; i++)
            {
                Points[i].X = Points[i].X / ScaleX + OX;
                Points[i].Y = OY - Points[i].Y / ScaleY;
            }
            gr.FillClosedCurve(Br, Points);
        }

        //properties
        public float PScaleX
        {
            get
            {
                float flt;
                flt = ScaleX;
                return flt;
            }
            set
            {
                // Sets the scale directly, without SetScale's range test.
                ScaleX = value;
            }
        }

        public float PScaleY
        {
            get
            {
                float flt;
                flt = ScaleY;
                return flt;
            }
            set
            {
                ScaleY = value;
            }
        }
    }
}
