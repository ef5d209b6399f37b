using System;
using System.Windows.Forms;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;

namespace MelnoNix
{
    public partial class AutoCADUtil
    {
        /// <summary>
        /// Members > Add > Footing: footings picked as closed polylines in plan. Each outline is
        /// stored (PLINE "Footing") with a Footings row named after the column standing in it (or
        /// the name typed), its top at the lowest storey's floor level and its depth the footing
        /// specification's steps (number x step height); the levelling course (PCC, PCCThickness under the footing)
        /// and the footing's excavation (down to the PCC's bottom, vertical sides) take the same
        /// outline. The levels can be changed in the Foundation Level Manager.
        /// </summary>
        public static void AddFootings(ref IAcadApplication objACAD, object TopLeftPoint, object BottomRightPoint)
        {
            BuildingDBase ds = ProESTMDI.ME.dsbuildingDBase;
            BuildingDBase.FDRow lowest = null;
            foreach (BuildingDBase.FDRow fd in ds.FD.Select("", "CLF"))
            {
                lowest = fd;
                break;
            }
            if (lowest == null)
            {
                PEWizard.wMsgBox("No storeys found to add footings to.");
                return;
            }
            double top = lowest.CLF;
            DBOptions.FootingSpecRow spec = ProESTMDI.ME.dsReBarOptions.FootingSpec[0];
            double bottom = top - spec.NoofSteps * spec.StepHeight;
            bool again = true;
            PEWizard.iMsgBox("Draw closed polylines for the footings' outlines.");
            while (again)
            {
                object picked, pickedPoint;
                try
                {
                    PEWizard.sMsgBox("Do not press OK/Close this message until you edit the drawing." + Environment.NewLine + "Current Step: Draw footing outline.");
                    objACAD.ActiveDocument.Utility.GetEntity(out picked, out pickedPoint, "Select footing outline");
                }
                catch
                {
                    return;
                }
                AcadLWPolyline outline = picked as AcadLWPolyline;
                if (outline == null || !outline.Closed)
                {
                    again = PEWizard.ariMsgBox("Selected object is not a closed polyline. Pick the correct one.") == DialogResult.Retry;
                    continue;
                }
                double[] xy = (double[])outline.Coordinates;
                string name = ColumnInside(lowest, xy);
                InputBoxResult ib = InputBox.Show("Enter name of the footing", Program.Version, name ?? "F" + (ds.Footings.Rows.Count + 1));
                if (ib.Text.Trim() != "") name = ib.Text.Trim();
                if (name == null) name = "F" + (ds.Footings.Rows.Count + 1);

                string vtx = "", blg = "";
                for (int i = 0; i < xy.Length; i++)
                {
                    vtx += xy[i] + ";";
                    if (i % 2 == 0) blg += outline.GetBulge(i / 2) + ";";
                }
                BuildingDBase.PLINERow pl = ds.PLINE.AddPLINERow("Footing", vtx, blg, outline.Handle, outline.Area, outline.Length, 0.0, 0.0, name, "", "", 0, "", 0, 0, 0, 0, 0, false, true, "G1", name, true);

                BuildingDBase.FootingsRow ft = ds.Footings.NewFootingsRow();
                ft.CN = name; ft.LF = bottom; ft.LT = top; ft.TA = 0; ft.A = outline.Area; ft.ACT = true;
                ft.Vol = outline.Area * (top - bottom);
                ft.PLINERow = pl;
                ds.Footings.AddFootingsRow(ft);

                BuildingDBase.PCCRow pcc = ds.PCC.NewPCCRow();
                pcc.CN = name; pcc.LF = bottom - PCCThickness; pcc.LT = bottom; pcc.A = outline.Area; pcc.ACT = true;
                pcc.PLINERow = pl;
                ds.PCC.AddPCCRow(pcc);

                BuildingDBase.ExcavationRow ex = ds.Excavation.NewExcavationRow();
                ex.CN = name; ex.LF = bottom - PCCThickness; ex.LT = top; ex.Cut = 0; ex.A = outline.Area; ex.ACT = true;
                ex.PLINERow = pl;
                ds.Excavation.AddExcavationRow(ex);

                again = PEWizard.cMsgBox("Click Yes to select another footing outline?") == DialogResult.Yes;
            }
        }

        /// <summary>Thickness of the levelling course under a footing added by picking (m).</summary>
        public static double PCCThickness = 0.1;

        /// <summary>The name of the storey's first column whose centre lies inside the outline.</summary>
        private static string ColumnInside(BuildingDBase.FDRow fd, double[] xy)
        {
            foreach (BuildingDBase.COLRow col in fd.GetCOLRows())
            {
                if (col.PLINERow == null) continue;
                double[] c = col.PLINERow.Center;
                bool inside = false;
                int n = xy.Length / 2;
                for (int i = 0, j = n - 1; i < n; j = i++)
                {
                    double xi = xy[2 * i], yi = xy[2 * i + 1], xj = xy[2 * j], yj = xy[2 * j + 1];
                    if ((yi > c[1]) != (yj > c[1]) && c[0] < (xj - xi) * (c[1] - yi) / (yj - yi) + xi)
                        inside = !inside;
                }
                if (inside) return col.CN;
            }
            return null;
        }
    }
}
