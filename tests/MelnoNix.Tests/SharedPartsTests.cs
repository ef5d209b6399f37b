/*
 * Exercises the shared geometry and file helpers on their own, without a project. It covers DXF
 * import through a subclass that exposes ReadDXF's file pass, the DXF writer's table order, plan
 * nodes and lines, zoom steps, and a Delaunay triangulation trimmed by an outline. The import test
 * sets ImportFromDXF's static boundary, base point, scale and layer before the read, then inspects
 * the static table the read fills. Area and InCircle are local checks that the triangulation test
 * applies to every triangle.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using AEC.DelaunayTriangulator;
using Xunit;

namespace MelnoNix.Tests
{
    public class SharedPartsTests
    {
        /// <summary>ReadDXF's file pass is reached from within the program or a derived class.</summary>
        private class DxfReader : ReadDXF
        {
            /// <summary>
            /// Passes the call straight through, so the test sees the same true or false the file
            /// pass returns.
            /// </summary>
            public static bool Read(string path, bool isBrowse) { return ReadDXFFile(path, isBrowse); }
        }

        [Fact]
        public void ImportFromDxfKeepsColumnVerticesInsideTheBoundaryScaledAboutTheBasePoint()
        {
            string[] vertices = { "1.0", "1.0", "2.0", "1.0", "20.0", "20.0" };
            // The DXF is built as code and value line pairs: a POLYLINE on layer COL with the
            // vertices-follow flag (66) set, then one VERTEX per point and a SEQEND.
            var dxf = new List<string> { "0", "SECTION", "2", "ENTITIES", "0", "POLYLINE", "8", "COL", "66", "1" };
            for (int i = 0; i < vertices.Length; i += 2)
                dxf.AddRange(new[] { "0", "VERTEX", "8", "COL", "10", vertices[i], "20", vertices[i + 1], "30", "0.0" });
            dxf.AddRange(new[] { "0", "SEQEND", "0", "ENDSEC", "0", "EOF" });
            string path = Path.Combine(Path.GetTempPath(), "melnonix_import.dxf");
            File.WriteAllLines(path, dxf);

            ImportFromDXF.BoundaryPoint = new double[] { 0, 0, 10, 0, 10, 10, 0, 10 };
            ImportFromDXF.BasePoint = new double[] { 1, 1, 0 };
            // Scaling by 2 about the base point (1,1) maps (2,1) to (1 + 2 x (2 - 1), 1 + 2 x (1 -
            // 1)) = (3,1).
            ImportFromDXF.Scalling = 2;
            // The name is lower case while the file says COL, and the row is still expected,
            // carrying "col".
            ImportFromDXF.ColumnLayerName = "col";
            Assert.True(DxfReader.Read(path, false));

            Assert.Equal(1, ImportFromDXF.dtTotalPolylines.Rows.Count);
            // (1,1) is the base point and stays; (2,1) moves to (3,1); (20,20) lies outside.
            Assert.Equal("1;1;3;1;", ImportFromDXF.dtTotalPolylines.Rows[0]["Coords"]);
            Assert.Equal("col", ImportFromDXF.dtTotalPolylines.Rows[0]["Layer"]);
        }

        [Fact]
        public void DxfTextStylesFollowTheLayerTableNotInsideIt()
        {
            // Initialization is static and runs before any writing; layers are written through the
            // instance, while the text-style calls are static.
            ProESTPlus.AECDXFWriter.Initialization();
            string path = Path.Combine(Path.GetTempPath(), "melnonix_styles" + Guid.NewGuid().ToString("N") + ".dxf");
            using (var dxf = new ProESTPlus.AECDXFWriter())
            {
                dxf.WriteDXF_Layers("L1");
                ProESTPlus.AECDXFWriter.WriteDXF_StartTextStyle();
                ProESTPlus.AECDXFWriter.WriteDXF_TextStyle("Arial");
                ProESTPlus.AECDXFWriter.WriteDXF_EndTextStyle();
                dxf.WriteDXF(path);
            }
            string[] lines = File.ReadAllLines(path);
            File.Delete(path);
            // Each table is closed before the next opens, the layer in the LAYER table, the style after it.
            var tables = Enumerable.Range(0, lines.Length / 2).Where(k => lines[2 * k] == "0" && (lines[2 * k + 1] == "TABLE" || lines[2 * k + 1] == "ENDTAB"))
                .Select(k => lines[2 * k + 1] == "TABLE" ? lines[2 * k + 3] : "END").ToArray();
            Assert.Equal(new[] { "LAYER", "END", "STYLE", "END", "STYLE", "END" }, tables);
            // The first ENDTAB closes the LAYER table, so L1 must lie before it and Arial after
            // it.
            int end = Array.IndexOf(lines, "ENDTAB");
            Assert.InRange(Array.IndexOf(lines, "L1"), 0, end);
            Assert.True(Array.IndexOf(lines, "Arial") > end);
        }

        [Fact]
        public void NodeVisibilityAndLineAnglesFollowThePlanGeometry()
        {
            var view = new RectangleF(0, 0, 10, 10);
            // Node stores Y negated: y = -5 is Y = 5, inside the view.
            Assert.True(new Node(5, -5, 0).GetVisibility(view));
            Assert.False(new Node(5, 5, 0).GetVisibility(view));
            Assert.False(new Node(15, -5, 0).GetVisibility(view));

            var line = new AECLine(new double[] { 0, 0, 0 }, new double[] { -3, -4, 12 });
            // From (0,0,0) to (-3,-4,12) the plan length is sqrt(9 + 16) = 5, so Length ignores Z
            // (in 3D it would be 13).
            Assert.Equal(5, line.Length, 9);
            // atan2(4,3) is about 53.13 degrees, and adding 180 gives 233.13, the direction of
            // (-3,-4) measured counter-clockwise from +X.
            Assert.Equal(180 + Math.Atan2(4, 3) * 180 / Math.PI, line.AngleinDegrees, 9);
            // The midpoint halves every coordinate, Z included.
            Assert.Equal(new[] { -1.5, -2, 6 }, line.MidPoint);
        }

        [Fact]
        public void ZoomingBackFromAScalePast10TakesTheStepBack()
        {
            var df = new DrawingFunctions();
            df.SetScale(5, 5);
            df.SetScale(5, 5); // 11, past 10
            // Stepping back by the same 5 must land on 6, the scale before the step that went past
            // 10.
            df.SetScale(-5, -5);
            Assert.Equal(6f, df.ScaleX);
        }

        [Fact]
        public void TriangulationIsDelaunayAndTrimsBeyondAnOutline()
        {
            // An L-shaped slab: the hull triangle over the notch must go once the outline,
            // pushed 0.1 outward, crosses it.
            double[] outline = { 0, 0, 4, 0, 4, 2, 2, 2, 2, 4, 0, 4 };
            var pts = new List<AEC.DelaunayTriangulator.Point>();
            for (int i = 0; i < outline.Length; i += 2)
                pts.Add(new AEC.DelaunayTriangulator.Point(outline[i], outline[i + 1], 3.0, "Slab"));
            pts.Add(new AEC.DelaunayTriangulator.Point(1, 1, 3.0, "Slab"));
            // Each point sits at Z 3.0 with the tag "Slab"; the interior point (1,1) keeps the
            // triangulation from being only the outline's corners.
            List<Triangle> tris = new DelaunayTriangulation2d().Triangulate(pts, "");

            // Delaunay check: no point other than a triangle's own corners may lie inside its
            // circumcircle.
            foreach (Triangle t in tris)
                foreach (var p in pts.Where(p => p != t.Vertex1 && p != t.Vertex2 && p != t.Vertex3))
                    Assert.False(InCircle(t, p));
            // By the shoelace formula the hull has area (0 + 8 + 12 + 8 + 0) / 2 = 14.
            Assert.Equal(14.0, tris.Sum(Area), 9); // the hull (0,0)-(4,0)-(4,2)-(2,4)-(0,4)
            List<int> gone = null;
            // The outline is offset 0.1 outward and lifted to Z 3.0, and BreakLines fills gone
            // with the indices of the triangles to drop.
            TerrainLib.BL.BreakLines(TerrainLib.MathFunctions.Convert2Dto3DCoordinates(
                TerrainLib.MathFunctions.Offset2DPolyline(outline, 0.1), 3.0), tris, ref gone);
            // 14 less the notch triangle (4,2)-(2,2)-(2,4) of area 2 leaves 12, the 4 x 4 square
            // less its 2 x 2 notch.
            Assert.Equal(12.0, tris.Where((t, i) => !gone.Contains(i)).Sum(Area), 9);
        }

        private static double Area(Triangle t)
        {
            // Half the absolute cross product of two edges, so either winding gives a positive
            // area.
            return Math.Abs((t.Vertex2.X - t.Vertex1.X) * (t.Vertex3.Y - t.Vertex1.Y) - (t.Vertex3.X - t.Vertex1.X) * (t.Vertex2.Y - t.Vertex1.Y)) / 2;
        }

        private static bool InCircle(Triangle t, AEC.DelaunayTriangulator.Point p)
        {
            double ax = t.Vertex1.X - p.X, ay = t.Vertex1.Y - p.Y, bx = t.Vertex2.X - p.X, by = t.Vertex2.Y - p.Y, cx = t.Vertex3.X - p.X, cy = t.Vertex3.Y - p.Y;
            // This is the incircle determinant with p moved to the origin. It is positive when p
            // lies inside the circle through counter-clockwise corners, and the 1e-9 margin lets
            // points lying on the circle pass.
            return (ax * ax + ay * ay) * (bx * cy - cx * by) - (bx * bx + by * by) * (ax * cy - cx * ay) + (cx * cx + cy * cy) * (ax * by - bx * ay) > 1e-9;
        }
    }
}
