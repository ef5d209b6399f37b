/*
 * Turns the building model held in ProESTMDI.ME.dsbuildingDBase into quantity take-off rows.
 * WebReport walks the site, foundation, per-floor and roof tables in a fixed order and appends
 * rows to objWebRpt.ProMan through AddProManRow. Each row gives a label, an item name, three
 * dimensions, a quantity and a "Cum" or "Sqm" unit. Deductions are rows with a negative quantity
 * under the same label as the additions. StairCase and RoofSloped_ByTriangulation take the report
 * by ref and append to it, GetShape classifies footing outlines from their vertex and Blg strings,
 * and getTriangleArea supplies Heron areas for roof facets.
 */
using System;
using System.Data;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using System.Collections;

namespace MelnoNix
{
    /// <summary>
    /// objWebRpt is created once per Report instance and nothing in this class clears it, so a
    /// second WebReport call on the same instance appends a second set of rows after the first.
    /// </summary>
    class Report
    {
        /// <summary>
        /// Set at the start of WebReport from row 0 of the defaults Options table. The clearance,
        /// excavation, damp proof course and plinth composition rows below read their depths and
        /// thicknesses from this row.
        /// </summary>
        private ProESTPlus.PEDefaults.OptionsRow drOptions;
        /// <summary>
        /// The dataset WebReport returns. Its ProMan table receives WebReport's rows, including
        /// those that StairCase and RoofSloped_ByTriangulation add through their ref parameter when
        /// WebReport calls them.
        /// </summary>
        public PubWeb objWebRpt = new PubWeb();
        public static System.Data.DataTable dtTemp = new System.Data.DataTable();
        /// <summary>
        /// Builds the whole take-off in one pass and returns objWebRpt, or null if it holds no
        /// tables. The first try block covers all model sections, so an exception in any of them
        /// stops the remaining sections while rows already added stay. The second try adds the
        /// IPC_BOQ rows and runs whether or not the first one failed.
        /// </summary>
        public System.Data.DataSet WebReport()
        {
         
            BuildingDBase.COLRow drWebCol = null;
            BuildingDBase.BEAMRow drWebBeam = null;
            BuildingDBase.WALLRow drWebWall = null;
            BuildingDBase.ExtWallRow drWebextwall = null;
            DataRow[] drpost = null;
            BuildingDBase.OpensRow drWebOpens = null;
            BuildingDBase.SLABRow drwebslab = null;
            BuildingDBase.TempRow drTemp = null;
            DataRow[] drwebruby = null;
            BuildingDBase.CAPSRow drWebCAPS = null;
            string strShape = "Foundation Backfilling";
            BuildingDBase.PLINERow drp1 = null;
            double i = 0;
            double j = 0;
            double xs = 0;
            double xyse = 0;

            // Both indexers need at least one row (Options and Temp) and sit outside the try
            // blocks. On an empty table they throw, and the exception leaves WebReport.
            drOptions = (ProESTPlus.PEDefaults.OptionsRow)ProESTMDI.ME.dsDefaults.Options.Rows[0];
            drpost = null;
            drWebCol = null;
            drWebBeam = null;
            drWebWall = null;
            drWebextwall = null;
            // Temp row 0 supplies Terrain for the area section and String1 for the footing names.
            drTemp = ProESTMDI.ME.dsbuildingDBase.Temp[0];

            try
            {
                // Each area row yields one of two outputs. When its ACT is set, the Temp row's
                // Terrain is set and its TACT is clear, it gives cut and fill rows taken straight
                // from CVol and FVol. Otherwise it gives a clearance row plus one cut or fill row
                // derived from A, D and SCD.
                foreach (BuildingDBase.AreaExcavationRow drArea in ProESTMDI.ME.dsbuildingDBase.AreaExcavation)
                {
                    strShape = "Non Geometry";
                    if (drArea.ACT && drTemp.Terrain && !drArea.TACT)
                    {
                        // CVol and FVol are written as the quantities directly, with 1, 1 and the
                        // volume itself as the three dimensions.
                        objWebRpt.ProMan.AddProManRow("Site Levelling Cutting", drArea.CN, drArea.CVol, 1, 1, drArea.CVol, "Cum");
                        objWebRpt.ProMan.AddProManRow("Site Levelling Filling", drArea.CN, drArea.FVol, 1, 1, drArea.FVol, "Cum");
                    }
                    else
                    {
                        // Clearance volume is A × SCD; with A = 100 and SCD = 0.15 the row carries
                        // 15.
                        objWebRpt.ProMan.AddProManRow("Site Clearance Clearing&Grubbing", drArea.CN, 1, drArea.A, drOptions.SCD, drArea.A * drOptions.SCD, "Cum");
                        // D decides cut versus fill. D = 0 falls to the filling branch, giving a
                        // fill depth of just SCD.
                        if (drArea.D > 0)
                        {
                            // The cutting depth leaves out the part already counted as clearance:
                            // A = 100, D = 0.6 and SCD = 0.15 give 100 × 0.45 = 45.
                            objWebRpt.ProMan.AddProManRow("Site Levelling Cutting", drArea.CN, 1, drArea.A, drArea.D - drOptions.SCD, drArea.A * (drArea.D - drOptions.SCD), "Cum");
                        }
                        else
                        {
                            // For negative D the fill depth is |D| plus SCD: D = −0.4 and SCD =
                            // 0.15 give 0.55, so A = 100 yields 55.
                            objWebRpt.ProMan.AddProManRow("Site Levelling Filling", drArea.CN, 1, drArea.A, Math.Abs(drArea.D) + drOptions.SCD, drArea.A * (Math.Abs(drArea.D) + drOptions.SCD), "Cum");
                        }
                    }
                }
                foreach (BuildingDBase.ExcavationRow drexcavation in ProESTMDI.ME.dsbuildingDBase.Excavation)
                {
                    if (drexcavation.ACT)
                    {
                        i = drexcavation.LF;
                        xs = drOptions.Datam;
                        j = 0;
                        // Splits the depth LF into layers of ExcvStages. i holds the depth still
                        // to report and j the depth already reported. With LF = 4.5 and ExcvStages
                        // = 2 the loop writes layers of 2, 2 and then LF − j = 4.5 − 4 = 0.5. As a
                        // do-while it runs once even when LF is zero or negative, writing one row
                        // with depth LF. It ends only because each full layer lowers i, so
                        // ExcvStages must be positive whenever LF exceeds it.
                        do
                        {
                            if (i > drOptions.ExcvStages)
                            {
                                objWebRpt.ProMan.AddProManRow("Excavation in Foundation", drexcavation.CN, 1, drexcavation.A, drOptions.ExcvStages, drexcavation.A * drOptions.ExcvStages, "Cum");
                                i = i - drOptions.ExcvStages;
                            }
                            else
                            {
                                // The last layer takes its depth from LF − j rather than from i.
                                // The two agree because j counts exactly the full layers that were
                                // subtracted from i.
                                objWebRpt.ProMan.AddProManRow("Excavation in Foundation", drexcavation.CN, 1, drexcavation.A, drexcavation.LF - j, drexcavation.A * (drexcavation.LF - j), "Cum");
                                i = 0;
                            }
                            j = j + drOptions.ExcvStages;
                        }
                        while (i > 0);
                        // The anti-termite row uses P of the linked PLINE row as its second
                        // dimension and the absolute LT − LF as its height.
                        objWebRpt.ProMan.AddProManRow("Foundation Anti-Termite to Excavation", drexcavation.CN, 1, drexcavation.PLINERow.P, Math.Abs(drexcavation.LT - drexcavation.LF), drexcavation.PLINERow.P * Math.Abs(drexcavation.LT - drexcavation.LF), "Cum");
                        // Backfilling starts here as a positive row. The PCC, footing and
                        // plinth-column sections below add negative Foundation Backfilling rows
                        // under the same label.
                        objWebRpt.ProMan.AddProManRow("Foundation Backfilling", drexcavation.CN, 1, drexcavation.A, Math.Abs(drexcavation.LF), drexcavation.A * drexcavation.LF, "Cum");
                        // There are two damp proof course rows, both with thickness DPC: one over
                        // the plan area A, the next over the outline's P times |LF|.
                        objWebRpt.ProMan.AddProManRow("Foundation Damp Proof Course", drexcavation.CN, 1, drexcavation.A, drOptions.DPC, drexcavation.A * drOptions.DPC, "Cum");
                        objWebRpt.ProMan.AddProManRow("Foundation Damp Proof Course", drexcavation.CN, drexcavation.PLINERow.P, Math.Abs(drexcavation.LF), drOptions.DPC, drexcavation.PLINERow.P * Math.Abs(drexcavation.LF) * drOptions.DPC, "Cum");
                    }
                }
                foreach (BuildingDBase.PCCRow drBedding in ProESTMDI.ME.dsbuildingDBase.PCC.Rows)
                {
                    if (drBedding.ACT)
                    {
                        // The same volume A × |LT − LF| is written as leveling course and,
                        // negated, as backfilling, so summing the backfilling label takes the
                        // bedding volume out.
                        objWebRpt.ProMan.AddProManRow("Foundation Leveling Course", drBedding.CN, 1, drBedding.A, Math.Abs(drBedding.LT - drBedding.LF), drBedding.A * Math.Abs(drBedding.LT - drBedding.LF), "Cum");
                        objWebRpt.ProMan.AddProManRow("Foundation Backfilling", drBedding.CN, 1, drBedding.A, Math.Abs(drBedding.LT - drBedding.LF), -(drBedding.A * Math.Abs(drBedding.LT - drBedding.LF)), "Cum");
                    }
                }
                drTemp = ProESTMDI.ME.dsbuildingDBase.Temp[0];
                // String1 is split on ';' with empty pieces dropped, and entries 1 and 2 have
                // "FT_" replaced by a space; these are the texts removed from footing names below.
                // String1 must give at least three pieces. Otherwise the index throws and the
                // outer catch skips every later section up to the IPC_BOQ rows.
                string[] str = drTemp.String1.Split(new char[] { ';' }, StringSplitOptions.RemoveEmptyEntries);
                str[1] = str[1].Replace("FT_", " ");
                str[2] = str[2].Replace("FT_", " ");
                foreach (BuildingDBase.FootingsRow drFooting in ProESTMDI.ME.dsbuildingDBase.Footings.Rows)
                {
                    if (drFooting.ACT)
                    {
                        strShape = GetShape(drFooting.PLINERow);
                        // The footing's CN is rewritten in the dataset row itself. The str[1] text
                        // is removed if it is present, otherwise the str[2] text is removed, which
                        // changes nothing when that is absent too. The change persists for any
                        // later reader of the row.
                        if (drFooting.CN.Contains(str[1]))
                        {
                            drFooting.CN = drFooting.CN.Replace(str[1], "");
                        }
                        else
                        {
                            drFooting.CN = drFooting.CN.Replace(str[2], "");
                        }
                        // Exceptions while writing the concrete rows are swallowed here, so the
                        // shuttering rows below are still produced for this footing.
                        try
                        {
                            // With TA equal to 0 the volume is A × |LT − LF|; otherwise the stored
                            // Vol is used. Both branches write the same amount again as a negative
                            // backfilling row.
                            if (drFooting.TA == 0)
                            {
                                // For circles, L and B of the linked PLINE row are overwritten
                                // with 1 in the dataset. The row then shows 1 × 1, and later
                                // readers of that polyline see these values.
                                if (strShape == "Circle")
                                {
                                    drFooting.PLINERow.L = 1;
                                    drFooting.PLINERow.B = 1;
                                }

                                objWebRpt.ProMan.AddProManRow("Foundation Footing Concrete", drFooting.CN, drFooting.PLINERow.L, drFooting.PLINERow.B, Math.Abs(drFooting.LT - drFooting.LF), drFooting.A * Math.Abs(drFooting.LT - drFooting.LF), "Cum");
                                objWebRpt.ProMan.AddProManRow("Foundation Backfilling", drFooting.CN, drFooting.PLINERow.L, drFooting.PLINERow.B, Math.Abs(drFooting.LT - drFooting.LF), -(drFooting.A * Math.Abs(drFooting.LT - drFooting.LF)), "Cum");

                            }
                            else
                            {
                                if (strShape == "Circle")
                                {
                                    drFooting.PLINERow.L = 1;
                                    drFooting.PLINERow.B = 1;
                                }
                                objWebRpt.ProMan.AddProManRow("Foundation Footing Concrete", drFooting.CN, drFooting.PLINERow.L, drFooting.PLINERow.B, Math.Abs(drFooting.LT - drFooting.LF), drFooting.Vol, "Cum");
                                objWebRpt.ProMan.AddProManRow("Foundation Backfilling", drFooting.CN, drFooting.PLINERow.L, drFooting.PLINERow.B, Math.Abs(drFooting.LT - drFooting.LF), -drFooting.Vol, "Cum");
                            }
                        }
                        catch
                        {
                        }
                        double sjFTLx = 0;
                        double sjFTLy = 0;
                        double sjFTLx1 = 0;
                        double sjFTLy1 = 0;
                        double sjFTLa = 0;
                        // sjFTH is the signed LT − LF, unlike the absolute heights in the concrete
                        // rows, so the shuttering areas take its sign.
                        double sjFTH = drFooting.LT - drFooting.LF;
                        string[] shVtx = drFooting.PLINERow.Vtx.Split(new char[] { ';' });
                        if (strShape != "Circle")
                        {
                            int k = 0;
                            int count = 0;
                            // Walks the vertex list two numbers at a time, writing one row per
                            // edge with area edge length × sjFTH. For Vtx = "0;0;4;0;4;3;" the
                            // pieces are 0,0,4,0,4,3 and an empty last one. Edges of 4 and 3 come
                            // from consecutive pairs. On the third pass, reading the empty piece
                            // throws, so the catch closes the outline back to the first vertex and
                            // gives 5.
                            for (k = 0; k < shVtx.Length - 2; k = k + 2)
                            {
                                sjFTLx = Convert.ToDouble(shVtx[k]);
                                sjFTLy = Convert.ToDouble(shVtx[k + 1]);
                                try
                                {
                                    sjFTLx1 = Convert.ToDouble(shVtx[k + 2]);
                                    sjFTLy1 = Convert.ToDouble(shVtx[k + 3]);
                                }
                                catch
                                {
                                    sjFTLx1 = Convert.ToDouble(shVtx[0]);
                                    sjFTLy1 = Convert.ToDouble(shVtx[1]);
                                }
                                sjFTLa = Math.Sqrt(Math.Pow((sjFTLx - sjFTLx1), 2) + Math.Pow((sjFTLy - sjFTLy1), 2));
                                count = count + 1;
                                objWebRpt.ProMan.AddProManRow("Foundation Footing Shuttering", drFooting.CN, sjFTLa, 1, sjFTH, (sjFTLa * sjFTH), "Sqm");
                            }
                        }
                        else
                        {
                            // A circular outline uses only its first two vertices. Their distance
                            // d gives one row of 2π × d/2 × sjFTH; with d = 1.2 and a height of
                            // 0.5 that is about 1.885.
                            sjFTLx = Convert.ToDouble(shVtx[0]);
                            sjFTLy = Convert.ToDouble(shVtx[1]);
                            sjFTLx1 = Convert.ToDouble(shVtx[2]);
                            sjFTLy1 = Convert.ToDouble(shVtx[3]);
                            sjFTLa = Math.Sqrt(Math.Pow((sjFTLx - sjFTLx1), 2) + Math.Pow((sjFTLy - sjFTLy1), 2));
                            objWebRpt.ProMan.AddProManRow("Foundation Footing Shuttering", drFooting.CN, sjFTLa, 1, sjFTH, (((2 * Math.PI) * (sjFTLa / 2)) * sjFTH), "Sqm");
                        }
                    }
                }
                foreach (BuildingDBase.PilesRow drpile in ProESTMDI.ME.dsbuildingDBase.Piles.Rows)
                {
                    if (drpile.ACT)
                    {
                        // The second dimension is the outline's P / π rounded to three places (P =
                        // 1.885 gives 0.6). The volume is the outline's A times |LT − LF|,
                        // unrounded.
                        objWebRpt.ProMan.AddProManRow("Piles", drpile.CN, Math.Round(drpile.PLINERow.P / Math.PI, 3), Math.Round(drpile.PLINERow.A, 3), Math.Abs(drpile.LT - drpile.LF), Math.Abs(drpile.LT - drpile.LF) * drpile.PLINERow.A, "Cum");
                    }
                }
                if (ProESTMDI.ME.dsbuildingDBase.Diaphragm.Rows.Count > 0)
                {
                    foreach (BuildingDBase.DiaphragmRow dr in (ProESTMDI.ME.dsbuildingDBase.Diaphragm.Rows))
                    {
                        if (dr.Required)
                        {
                            // Diaphragm rows are kept when Required is set, and their volume is
                            // |LT − LF| × Thick × the outline's P.
                            objWebRpt.ProMan.AddProManRow("DiaPhragm", dr.Name, dr.PLINERow.P, dr.Thick, Math.Abs(dr.LT - dr.LF), Math.Abs(dr.LT - dr.LF) * dr.Thick * dr.PLINERow.P, "Cum");
                        }


                    }
                }

                if (ProESTMDI.ME.dsbuildingDBase.PWall.Rows.Count > 0)
                {
                    foreach (BuildingDBase.PWallRow dr1 in (ProESTMDI.ME.dsbuildingDBase.PWall.Rows))
                    {
                        if (dr1.Act)
                        {
                            // The item name is the table's name, not a field of the row, and the
                            // quantity is the stored Ext rather than a product of the dimensions
                            // shown.
                            objWebRpt.ProMan.AddProManRow("ParaPateWall", dr1.Table.TableName, dr1.PLINERow.P, dr1.Th, Math.Abs(dr1.LT - dr1.LF), dr1.Ext, "Cum");
                        }
                    }
                }
                if (ProESTMDI.ME.dsbuildingDBase.Special.Rows.Count > 0)
                {
                    foreach (BuildingDBase.SpecialRow dr in ProESTMDI.ME.dsbuildingDBase.Special.Rows)
                    {
                        if (dr.ACT)
                        {
                            // Special rows are reported under the fixed label "Helical", with Cat
                            // as the item name and the stored Vol as the quantity.
                            objWebRpt.ProMan.AddProManRow("Helical", dr.Cat, 1, 1, Math.Abs(dr.LT - dr.LF), dr.Vol, "Cum");
                        }
                    }
                }
                // This is the per-floor pass. For each FD row, the element tables are filtered on
                // FID equal to the floor's ID. Their labels are the floor's FN prefixed with no
                // separator, so FN "First" gives "FirstColumns". Sections run in the order
                // columns, beams, caps, inner walls, exterior walls, staircases, ramps and slabs.
                foreach (BuildingDBase.FDRow dr in ProESTMDI.ME.dsbuildingDBase.FD.Rows)
                {
                    drwebruby = null;
                    i = 0;
                    BuildingDBase.PLINERow drLine = null;

                    // Select filters on the text form of the floor ID; the matching rows are cast
                    // to COLRow below.
                    drwebruby = ProESTMDI.ME.dsbuildingDBase.COL.Select("FID='" + dr.ID + "'");
                    foreach (DataRow drCol in drwebruby)
                    {
                        drWebCol = (BuildingDBase.COLRow)drCol;
                        if (drWebCol.ACT)
                        {
                            // The Architectural, Tapered and Slanted types each write the same
                            // single row, using the stored D5 as the quantity. Only General goes
                            // on to floor, plinth, shuttering and plastering rows. Any other Type
                            // writes nothing.
                            switch (drWebCol.Type)
                            {
                                case "Architectural":
                                    objWebRpt.ProMan.AddProManRow(dr.FN + "Columns", drWebCol.CN, Math.Round(drWebCol.PLINERow.P / Math.PI, 3), drWebCol.PLINERow.A, Math.Abs(drWebCol.LT - drWebCol.LF), drWebCol.D5, "Cum");
                                    break;
                                case "Tapered":
                                    objWebRpt.ProMan.AddProManRow(dr.FN + "Columns", drWebCol.CN, Math.Round(drWebCol.PLINERow.P / Math.PI, 3), drWebCol.PLINERow.A, Math.Abs(drWebCol.LT - drWebCol.LF), drWebCol.D5, "Cum");
                                    break;
                                case "Slanted":
                                    objWebRpt.ProMan.AddProManRow(dr.FN + "Columns", drWebCol.CN, Math.Round(drWebCol.PLINERow.P / Math.PI, 3), drWebCol.PLINERow.A, Math.Abs(drWebCol.LT - drWebCol.LF), drWebCol.D5, "Cum");
                                    break;
                                case "General":
                                    if (strShape == "Circle")
                                    {
                                        objWebRpt.ProMan.AddProManRow(dr.FN + "Columns", drWebCol.CN, Math.Round(drWebCol.PLINERow.P / Math.PI, 3), drWebCol.PLINERow.A, Math.Abs(drWebCol.LT - drWebCol.LF), (drWebCol.PLINERow.A) * Math.Abs(drWebCol.LT - drWebCol.LF), "Cum");

                                    }
                                    else
                                    {
                                        objWebRpt.ProMan.AddProManRow(dr.FN + "Columns", drWebCol.CN, drWebCol.L, drWebCol.B, Math.Abs(drWebCol.LT - drWebCol.LF), drWebCol.A * Math.Abs(drWebCol.LT - drWebCol.LF), "Cum");

                                    }
                                    // Outside the plinth floor the column footprint A is deducted
                                    // from floor, ceiling and slab shuttering areas.
                                    if (drWebCol.FDRow.FN != "Plinth")
                                    {
                                        objWebRpt.ProMan.AddProManRow(dr.FN + "Floor Area", drWebCol.CN, drWebCol.L, drWebCol.B, 1, -drWebCol.A, "Sqm");
                                        objWebRpt.ProMan.AddProManRow(dr.FN + "Ceiling Area", drWebCol.CN, drWebCol.L, drWebCol.B, 1, -drWebCol.A, "Sqm");
                                        objWebRpt.ProMan.AddProManRow(dr.FN + "Slab Shuttering Area", drWebCol.CN, drWebCol.L, drWebCol.B, 1, -drWebCol.A, "Sqm");
                                    
                                    }
                                    // On the plinth floor the footprint is deducted from the four
                                    // plinth composition layers instead. The column part between
                                    // Datam (held in xs) and LF is deducted from backfilling.
                                    if (drWebCol.FDRow.FN == "Plinth")
                                    {
                                        objWebRpt.ProMan.AddProManRow("Plinth Composition Earth Filling", dr.FN, 1, drWebCol.A, drOptions.PCEarth, -(drWebCol.A * drOptions.PCEarth), "Cum");
                                        objWebRpt.ProMan.AddProManRow("Plinth Composition Sand Filling", dr.FN, 1, drWebCol.A, drOptions.PCSand, -(drWebCol.A * drOptions.PCSand), "Cum");
                                        objWebRpt.ProMan.AddProManRow("Plinth Composition PCC Filling", dr.FN, 1, drWebCol.A, drOptions.BelowFloorPCCThickness, -(drWebCol.A * drOptions.BelowFloorPCCThickness), "Cum");
                                        objWebRpt.ProMan.AddProManRow("Plinth CompositionDamp Proof Course", dr.FN, 1, drWebCol.A, drOptions.DPC, -(drWebCol.A * drOptions.DPC), "Cum");
                                        objWebRpt.ProMan.AddProManRow("Foundation Backfilling", drWebCol.CN, 1, drWebCol.A, Math.Abs(xs - drWebCol.LF), -(drWebCol.A * Math.Abs(xs - drWebCol.LF)), "Cum");
                                    }

                                    // The column's outline is looked up by PID. FindByID yields
                                    // null for an unknown PID, and the Vtx access then throws into
                                    // the outer catch.
                                    drLine = ProESTMDI.ME.dsbuildingDBase.PLINE.FindByID(drWebCol.PID);
                                    double pX = 0;
                                    double sjslX = 0;
                                    double sjslX1 = 0;
                                    double sjslY = 0;
                                    double sjslY1 = 0;
                                    double sjs1 = 0;
                                    // shH is the signed LT − LF, so the column shuttering areas
                                    // follow its sign.
                                    double shH = drWebCol.LT - drWebCol.LF;
                                    string[] shs = drLine.Vtx.Split(new char[] { ';' });
                                    if (drWebCol.Shape != "Circle")
                                    {
                                        int k = 0;
                                        // This is the same edge walk as for footing shuttering:
                                        // one row per edge of length × shH. The closing edge comes
                                        // from the catch once the piece after the last vertex is
                                        // missing or cannot be parsed.
                                        for (k = 0; k < shs.Length - 2; k = k + 2)
                                        {
                                            if (k < shs.Length - 2)
                                            {
                                                sjslX = Convert.ToDouble(shs[k]);
                                                sjslY = Convert.ToDouble(shs[k + 1]);
                                                try
                                                {
                                                    sjslX1 = Convert.ToDouble(shs[k + 2]);
                                                    sjslY1 = Convert.ToDouble(shs[k + 3]);
                                                }
                                                catch
                                                {
                                                    sjslX1 = Convert.ToDouble(shs[0]);
                                                    sjslY1 = Convert.ToDouble(shs[1]);
                                                }
                                                sjs1 = Math.Sqrt(Math.Pow((sjslX - sjslX1), 2) + Math.Pow((sjslY - sjslY1), 2));
                                                pX = pX + 1;
                                                objWebRpt.ProMan.AddProManRow(dr.FN + "Column Shuttering Area", drWebCol.CN, sjs1, 1, shH, (sjs1 * shH), "Sqm");
                                            }
                                        }
                                    }
                                    else
                                    {
                                        // A circular column uses the distance d between its first
                                        // two vertices, giving π × d × shH.
                                        sjslX = Convert.ToDouble(shs[0]);
                                        sjslY = Convert.ToDouble(shs[1]);
                                        sjslX1 = Convert.ToDouble(shs[2]);
                                        sjslY1 = Convert.ToDouble(shs[3]);
                                        sjs1 = Math.Sqrt(Math.Pow((sjslX - sjslX1), 2) + Math.Pow((sjslY - sjslY1), 2));
                                        objWebRpt.ProMan.AddProManRow(dr.FN + "Column Shuttering Area", drWebCol.CN, sjs1, 1, shH, (((2 * Math.PI) * (sjs1 / 2)) * shH), "Sqm");
                                    }

                                    // Only columns with Cat "Ex" get external plastering, chosen
                                    // by the outline's Side. "H" uses L for the external face, "V"
                                    // and "C" use B, and "C" adds a second external row from L.
                                    // Other Side values add no plastering rows but still reach the
                                    // roof deduction.
                                    if (drWebCol.Cat == "Ex")
                                    {
                                        switch (drLine.Side)
                                        {
                                            case "H":
                                                objWebRpt.ProMan.AddProManRow(dr.FN + "External Plastering", drWebCol.CN, drWebCol.L, 1, drWebCol.LT - drWebCol.LF, drWebCol.L * Math.Abs(drWebCol.LT - drWebCol.LF), "Sqm");
                                                if (drWebCol.FDRow.FN != "Plinth")
                                                {
                                                    // Above the plinth the external face is extended by
                                                    // the floor's |SLT − SLF|. Internal plastering rows
                                                    // are added for the inner faces: three rows for "H"
                                                    // and "V", two for "C".
                                                    objWebRpt.ProMan.AddProManRow(dr.FN + "External Plastering", drWebCol.CN, drWebCol.L, 1, Math.Abs(dr.SLT - dr.SLF), drWebCol.L * Math.Abs(dr.SLT - dr.SLF), "Sqm");
                                                    objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebCol.CN, drWebCol.L, 1, Math.Abs(drWebCol.LT - drWebCol.LF), drWebCol.L * Math.Abs(drWebCol.LT - drWebCol.LF), "Sqm");
                                                    objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebCol.CN, 1, drWebCol.B, Math.Abs(drWebCol.LT - drWebCol.LF), drWebCol.B * Math.Abs(drWebCol.LT - drWebCol.LF), "Sqm");
                                                    objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebCol.CN, 1, drWebCol.B, Math.Abs(drWebCol.LT - drWebCol.LF), drWebCol.B * Math.Abs(drWebCol.LT - drWebCol.LF), "Sqm");
                                                }
                                                break;
                                            case "V":
                                                objWebRpt.ProMan.AddProManRow(dr.FN + "External Plastering", drWebCol.CN, 1, drWebCol.B, Math.Abs(drWebCol.LT - drWebCol.LF), drWebCol.B * Math.Abs(drWebCol.LT - drWebCol.LF), "Sqm");
                                                if (drWebCol.FDRow.FN != "Plinth")
                                                {
                                                    objWebRpt.ProMan.AddProManRow(dr.FN + "External Plastering", drWebCol.CN, 1, drWebCol.B, Math.Abs(dr.SLT - dr.SLF), drWebCol.B * Math.Abs(dr.SLT - dr.SLF), "Sqm");
                                                    objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebCol.CN, drWebCol.L, 1, Math.Abs(drWebCol.LT - drWebCol.LF), drWebCol.L * Math.Abs(drWebCol.LT - drWebCol.LF), "Sqm");
                                                    objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebCol.CN, drWebCol.L, 1, Math.Abs(drWebCol.LT - drWebCol.LF), drWebCol.L * Math.Abs(drWebCol.LT - drWebCol.LF), "Sqm");
                                                    objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebCol.CN, 1, drWebCol.B, Math.Abs(drWebCol.LT - drWebCol.LF), drWebCol.B * Math.Abs(drWebCol.LT - drWebCol.LF), "Sqm");
                                                }

                                                break;
                                            case "C":
                                                objWebRpt.ProMan.AddProManRow(dr.FN + "External Plastering", drWebCol.CN, 1, drWebCol.B, Math.Abs(drWebCol.LT - drWebCol.LF), drWebCol.B * Math.Abs(drWebCol.LT - drWebCol.LF), "Sqm");
                                                objWebRpt.ProMan.AddProManRow(dr.FN + "External Plastering", drWebCol.CN, drLine.L, 1, Math.Abs(drWebCol.LT - drWebCol.LF), drWebCol.L * Math.Abs(drWebCol.LT - drWebCol.LF), "Sqm");
                                                if (drWebCol.FDRow.FN != "Plinth")
                                                {
                                                    objWebRpt.ProMan.AddProManRow(dr.FN + "External Plastering", drWebCol.CN, 1, drWebCol.B, Math.Abs(dr.SLT - dr.SLF), drWebCol.B * Math.Abs(dr.SLT - dr.SLF), "Sqm");
                                                    objWebRpt.ProMan.AddProManRow(dr.FN + "External Plastering", drWebCol.CN, drWebCol.L, 1, Math.Abs(dr.SLT - dr.SLF), drWebCol.L * Math.Abs(dr.SLT - dr.SLF), "Sqm");
                                                    objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebCol.CN, drWebCol.L, 1, Math.Abs(drWebCol.LT - drWebCol.LF), drWebCol.L * Math.Abs(drWebCol.LT - drWebCol.LF), "Sqm");
                                                    objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebCol.CN, 1, drWebCol.B, Math.Abs(drWebCol.LT - drWebCol.LF), drWebCol.B * Math.Abs(drWebCol.LT - drWebCol.LF), "Sqm");
                                                }
                                                break;
                                        }
                                        // The outline's area A is deducted from the floor's Roof
                                        // Area for exterior columns, whatever their Side.
                                        objWebRpt.ProMan.AddProManRow(dr.FN + "Roof Area", drWebCol.CN, drLine.L, drLine.B, 1, -drLine.A, "Sqm");
                                    }
                                    else
                                    {
                                        // Non-exterior columns above the plinth get internal
                                        // plaster on four faces: two of L × |LT − LF| and two of B
                                        // × |LT − LF|.
                                        if (drWebCol.FDRow.FN != "Plinth")
                                        {
                                            objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebCol.CN, drWebCol.L, 1, Math.Abs(drWebCol.LT - drWebCol.LF), drWebCol.L * Math.Abs(drWebCol.LT - drWebCol.LF), "Sqm");
                                            objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebCol.CN, drWebCol.L, 1, Math.Abs(drWebCol.LT - drWebCol.LF), drWebCol.L * Math.Abs(drWebCol.LT - drWebCol.LF), "Sqm");
                                            objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebCol.CN, 1, drWebCol.B, Math.Abs(drWebCol.LT - drWebCol.LF), drWebCol.B * Math.Abs(drWebCol.LT - drWebCol.LF), "Sqm");
                                            objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebCol.CN, 1, drWebCol.B, Math.Abs(drWebCol.LT - drWebCol.LF), drWebCol.B * Math.Abs(drWebCol.LT - drWebCol.LF), "Sqm");
                                        }
                                    }
                                    break;
                            }
                        }
                    }

                    // Beams on this floor. The plinth test is this floor's.
                    drwebruby = ProESTMDI.ME.dsbuildingDBase.BEAM.Select("FID='" + dr.ID + "'");
                    foreach (DataRow drbeam in drwebruby)
                    {
                        drWebBeam = (BuildingDBase.BEAMRow)drbeam;
                        if (drWebBeam.ACT)
                        {

                            // Outside the plinth, the beam's plan L × B is deducted from slab
                            // shuttering. The beam's own shuttering is its bottom L × B plus two
                            // sides of L × |LT − LF|. L = 4, B = 0.3 and a depth of 0.45 give 1.2
                            // + 1.8 + 1.8 = 4.8.
                            if (dr.FN != "Plinth")
                            {
                                objWebRpt.ProMan.AddProManRow(dr.FN + "Slab Shuttering Area", drWebBeam.BN, drWebBeam.L, drWebBeam.B, 1, (-1 * (drWebBeam.L * drWebBeam.B)), "Sqm");
                            }
                            objWebRpt.ProMan.AddProManRow(dr.FN + "Beams", drWebBeam.BN, drWebBeam.L, drWebBeam.B, Math.Abs(drWebBeam.LT - drWebBeam.LF), drWebBeam.L * drWebBeam.B * Math.Abs(drWebBeam.LT - drWebBeam.LF), "Cum");
                            objWebRpt.ProMan.AddProManRow(dr.FN + "Beam Shuttering Area", drWebBeam.BN, drWebBeam.L, drWebBeam.B, 1, (drWebBeam.L * drWebBeam.B), "Sqm");
                            objWebRpt.ProMan.AddProManRow(dr.FN + "Beam Shuttering Area", drWebBeam.BN, drWebBeam.L, 1, Math.Abs(drWebBeam.LT - drWebBeam.LF), (drWebBeam.L * Math.Abs(drWebBeam.LT - drWebBeam.LF)), "Sqm");
                            objWebRpt.ProMan.AddProManRow(dr.FN + "Beam Shuttering Area", drWebBeam.BN, drWebBeam.L, 1, Math.Abs(drWebBeam.LT - drWebBeam.LF), (drWebBeam.L * Math.Abs(drWebBeam.LT - drWebBeam.LF)), "Sqm");
                            // On the plinth floor the beam's plan is deducted from each plinth
                            // composition layer, as for columns.
                            if (drWebBeam.FDRow.FN == "Plinth")
                            {
                                objWebRpt.ProMan.AddProManRow("Plinth Composition Earth Filling", dr.FN, drWebBeam.L, drWebBeam.B, drOptions.PCEarth, -(drWebBeam.L * drWebBeam.B * drOptions.PCEarth), "Cum");
                                objWebRpt.ProMan.AddProManRow("Plinth Composition Sand Filling", dr.FN, drWebBeam.L, drWebBeam.B, drOptions.PCSand, -(drWebBeam.L * drWebBeam.B * drOptions.PCSand), "Cum");
                                objWebRpt.ProMan.AddProManRow("Plinth Composition PCC Filling", dr.FN, drWebBeam.L, drWebBeam.B, drOptions.BelowFloorPCCThickness, -(drWebBeam.L * drWebBeam.B * drOptions.BelowFloorPCCThickness), "Cum");
                                objWebRpt.ProMan.AddProManRow("Plinth Composition Damp Proof Course", dr.FN, drWebBeam.L, drWebBeam.B, drOptions.DPC, -(drWebBeam.L * drWebBeam.B * drOptions.DPC), "Cum");
                            }
                        }
                    }
                    drwebruby = ProESTMDI.ME.dsbuildingDBase.CAPS.Select("FID='" + dr.ID + "'");
                    foreach (DataRow drcap in drwebruby)
                    {
                        drWebCAPS = (BuildingDBase.CAPSRow)drcap;
                        if (drWebCAPS.ACT)
                        {
                        // Cap volume is the linked outline's A times |LT − LF|.
                        objWebRpt.ProMan.AddProManRow(dr.FN + "Column Caps", drWebCAPS.CN, 1, drWebCAPS.PLINERow.A, Math.Abs(drWebCAPS.LT - drWebCAPS.LF), drWebCAPS.PLINERow.A * Math.Abs(drWebCAPS.LT - drWebCAPS.LF), "Cum");
                        }
                    }
                    drwebruby = ProESTMDI.ME.dsbuildingDBase.WALL.Select("FID='" + dr.ID + "'");
                    foreach (DataRow dr1 in drwebruby)
                    {
                        drWebWall = (BuildingDBase.WALLRow)dr1;
                        if (drWebWall.ACT)
                        {
                            // Wall volume L × B × |LT − LF| is written first; the openings below
                            // deduct from this same label.
                            objWebRpt.ProMan.AddProManRow(dr.FN + "InnerWall", drWebWall.WN, drWebWall.L, drWebWall.B, Math.Abs(drWebWall.LT - drWebWall.LF), drWebWall.L * drWebWall.B * Math.Abs(drWebWall.LT - drWebWall.LF), "Cum");
                            // Above the plinth, the wall's plan is deducted from floor and
                            // ceiling. Plastering adds both long faces L × H and deducts both ends
                            // B × H and the top L × B. With L = 5, B = 0.2 and H = 3 the rows are
                            // −0.6, −0.6, +15, +15 and −1.0.
                            if (dr.FN != "Plinth")
                            {
                                objWebRpt.ProMan.AddProManRow(dr.FN + "Floor Area", drWebWall.WN, drWebWall.L, drWebWall.B, 1, (-1 * (drWebWall.L * drWebWall.B)), "Sqm");
                                objWebRpt.ProMan.AddProManRow(dr.FN + "Ceiling Area", drWebWall.WN, drWebWall.L, drWebWall.B, 1, (-1 * (drWebWall.L * drWebWall.B)), "Sqm");
                                objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebWall.WN, 1, drWebWall.B, Math.Abs(drWebWall.LT - drWebWall.LF), (-drWebWall.B * Math.Abs(drWebWall.LT - drWebWall.LF)), "Sqm");
                                objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebWall.WN, 1, drWebWall.B, Math.Abs(drWebWall.LT - drWebWall.LF), (-drWebWall.B * Math.Abs(drWebWall.LT - drWebWall.LF)), "Sqm");
                                objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebWall.WN, drWebWall.L, 1, Math.Abs(drWebWall.LT - drWebWall.LF), (drWebWall.L * Math.Abs(drWebWall.LT - drWebWall.LF)), "Sqm");
                                objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebWall.WN, drWebWall.L, 1, Math.Abs(drWebWall.LT - drWebWall.LF), (drWebWall.L * Math.Abs(drWebWall.LT - drWebWall.LF)), "Sqm");
                                objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebWall.WN, drWebWall.L, drWebWall.B, 1, -drWebWall.B * drWebWall.L, "Sqm");
                            }
                            drWebOpens = null;
                            // Openings are matched to this wall through WID.
                            drpost = ProESTMDI.ME.dsbuildingDBase.Opens.Select("WID='" + drWebWall.ID + "'");
                            foreach (DataRow drOp in drpost)
                            {
                                drWebOpens = (BuildingDBase.OpensRow)drOp;
                                if (drWebOpens.ACT)
                                {
                                    // Each opening removes its own block W × H × B and the lintel
                                    // block (W + LO + RO) × LH × B from the wall volume. W = 1, H
                                    // = 2.1, LO = RO = 0.15, LH = 0.15 and B = 0.2 remove 0.42 and
                                    // 0.039.
                                    objWebRpt.ProMan.AddProManRow(dr.FN + "InnerWall", drWebWall.WN, drWebOpens.W, drWebWall.B, drWebOpens.H, -(drWebOpens.W * drWebOpens.H * drWebWall.B), "Cum");
                                    objWebRpt.ProMan.AddProManRow(dr.FN + "InnerWall", drWebWall.WN, drWebOpens.W + drWebOpens.LO + drWebOpens.RO, drWebWall.B, drWebOpens.LH, -((drWebOpens.W + drWebOpens.LO + drWebOpens.RO) * drWebOpens.LH * drWebWall.B), "Cum");
                                    if (dr.FN != "Plinth")
                                    {
                                        // Above the plinth, the opening face W × H is deducted
                                        // from both wall faces and its two jambs B × H are added
                                        // back.
                                        objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebWall.WN, drWebOpens.W, 1, drWebOpens.H, -(drWebOpens.W * drWebOpens.H), "Sqm");
                                        objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebWall.WN, drWebOpens.W, 1, drWebOpens.H, -(drWebOpens.W * drWebOpens.H), "Sqm");
                                        objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebWall.WN, 1, drWebWall.B, drWebOpens.H, (drWebWall.B * drWebOpens.H), "Sqm");
                                        objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebWall.WN, 1, drWebWall.B, drWebOpens.H, (drWebWall.B * drWebOpens.H), "Sqm");
                                        // A Y of 0 adds W × B to Floor Area plus one W × B plaster
                                        // row. Any other Y adds two W × B plaster rows instead.
                                        if (drWebOpens.Y == 0)
                                        {
                                            if (dr.FN != "Plinth")
                                            {
                                                objWebRpt.ProMan.AddProManRow(dr.FN + "Floor Area", drWebWall.WN, drWebOpens.W, drWebWall.B, 1, (drWebOpens.W * drWebWall.B), "Sqm");
                                                objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebWall.WN, drWebOpens.W, drWebWall.B, 1, (drWebWall.B * drWebOpens.W), "Sqm");
                                            }
                                        }
                                        else
                                        {
                                            if (dr.FN != "Plinth")
                                            {
                                                objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebWall.WN, drWebOpens.W, drWebWall.B, 1, (drWebWall.B * drWebOpens.W), "Sqm");
                                                objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebWall.WN, drWebOpens.W, drWebWall.B, 1, (drWebWall.B * drWebOpens.W), "Sqm");
                                            }
                                        }
                                    }
                                    // Lintel shuttering is written on every floor, the plinth
                                    // included: one W × B row and two (W + LO + RO) × B rows.
                                    objWebRpt.ProMan.AddProManRow(dr.FN + "Lintel Shuttering Area", drWebWall.WN, drWebOpens.W, drWebWall.B, 1, (drWebWall.B * drWebOpens.W), "Sqm");
                                    objWebRpt.ProMan.AddProManRow(dr.FN + "Lintel Shuttering Area", drWebWall.WN, drWebOpens.W + drWebOpens.LO + drWebOpens.RO, drWebWall.B, 1, (drWebWall.B * (drWebOpens.W + drWebOpens.LO + drWebOpens.RO)), "Sqm");
                                    objWebRpt.ProMan.AddProManRow(dr.FN + "Lintel Shuttering Area", drWebWall.WN, drWebOpens.W + drWebOpens.LO + drWebOpens.RO, drWebWall.B, 1, (drWebWall.B * (drWebOpens.W + drWebOpens.LO + drWebOpens.RO)), "Sqm");

                                }

                            }

                            // Beams on the same floor whose BN equals this wall's WN are picked up
                            // here. Single quotes in the name are doubled so the filter expression
                            // stays valid. Above the plinth, those active beams add two sides and
                            // the soffit to internal plastering.
                            foreach (DataRow drBeam in ProESTMDI.ME.dsbuildingDBase.BEAM.Select("BN='" + drWebWall.WN.Replace("'", "''") + "' and FID='" + dr.ID + "'"))
                            {
                                drWebBeam = (BuildingDBase.BEAMRow)drBeam;
                                if ((dr.FN != "Plinth") && drWebBeam.ACT)
                                {

                                    objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebBeam.BN, drWebBeam.L, 1, Math.Abs(drWebBeam.LT - drWebBeam.LF), drWebBeam.L * Math.Abs(drWebBeam.LT - drWebBeam.LF), "Sqm");
                                    objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebBeam.BN, drWebBeam.L, 1, Math.Abs(drWebBeam.LT - drWebBeam.LF), drWebBeam.L * Math.Abs(drWebBeam.LT - drWebBeam.LF), "Sqm");
                                    objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebBeam.BN, drWebBeam.L, drWebBeam.B, 1, (drWebBeam.L * drWebBeam.B), "Sqm");

                                }
                            }
                        }
                    }
                    drwebruby = ProESTMDI.ME.dsbuildingDBase.ExtWall.Select("FID='" + dr.ID + "'");
                    foreach (DataRow dr1 in drwebruby)
                    {
                        drWebextwall = (BuildingDBase.ExtWallRow)dr1;
                        if (drWebextwall.ACT)
                        {
                            // Above the plinth, the exterior wall's plan is deducted from floor,
                            // ceiling and roof area.
                            if (dr.FN != "Plinth")
                            {
                                objWebRpt.ProMan.AddProManRow(dr.FN + "Floor Area", drWebextwall.WN, drWebextwall.L, drWebextwall.B, 1, (-1 * (drWebextwall.L * drWebextwall.B)), "Sqm");
                                objWebRpt.ProMan.AddProManRow(dr.FN + "Ceiling Area", drWebextwall.WN, drWebextwall.L, drWebextwall.B, 1, (-1 * (drWebextwall.L * drWebextwall.B)), "Sqm");
                                objWebRpt.ProMan.AddProManRow(dr.FN + "Roof Area", drWebextwall.WN, drWebextwall.L, drWebextwall.B, 1, (-1 * (drWebextwall.L * drWebextwall.B)), "Sqm");
                            }


                            // Exterior walls get external plaster on their outer long face. The
                            // internal plastering and other rows mirror the inner-wall rows.
                            objWebRpt.ProMan.AddProManRow(dr.FN + "External Plastering", drWebextwall.WN, drWebextwall.L, 1, Math.Abs(drWebextwall.LT - drWebextwall.LF), drWebextwall.L * Math.Abs(drWebextwall.LT - drWebextwall.LF), "Sqm");

                            if (dr.FN != "Plinth")
                            {
                                objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebextwall.WN, 1, drWebextwall.B, Math.Abs(drWebextwall.LT - drWebextwall.LF), -(drWebextwall.B * Math.Abs(drWebextwall.LT - drWebextwall.LF)), "Sqm");
                                objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebextwall.WN, 1, drWebextwall.B, Math.Abs(drWebextwall.LT - drWebextwall.LF), -(drWebextwall.B * Math.Abs(drWebextwall.LT - drWebextwall.LF)), "Sqm");
                                objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebextwall.WN, drWebextwall.L, 1, Math.Abs(drWebextwall.LT - drWebextwall.LF), (drWebextwall.L * Math.Abs(drWebextwall.LT - drWebextwall.LF)), "Sqm");
                                objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebextwall.WN, drWebextwall.L, 1, Math.Abs(drWebextwall.LT - drWebextwall.LF), (drWebextwall.L * Math.Abs(drWebextwall.LT - drWebextwall.LF)), "Sqm");
                                objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebextwall.WN, drWebextwall.L, drWebextwall.B, 1, -drWebextwall.B * drWebextwall.L, "Sqm");
                            }
                            // This is the Outer Wall volume; openings matched through EWID deduct
                            // from it below.
                            objWebRpt.ProMan.AddProManRow(dr.FN + "Outer Wall", drWebextwall.WN, drWebextwall.L, drWebextwall.B, Math.Abs(drWebextwall.LT - drWebextwall.LF), drWebextwall.L * drWebextwall.B * Math.Abs(drWebextwall.LT - drWebextwall.LF), "Cum");
                            foreach (DataRow drOp in ProESTMDI.ME.dsbuildingDBase.Opens.Select("EWID='" + drWebextwall.ID + "'"))
                            {
                                drWebOpens = (BuildingDBase.OpensRow)drOp;
                                if (drWebOpens.ACT)
                                {
                                    objWebRpt.ProMan.AddProManRow(dr.FN + "Outer Wall", drWebextwall.WN, drWebOpens.W, drWebextwall.B, drWebOpens.H, -(drWebOpens.W * drWebOpens.H * drWebextwall.B), "Cum");
                                    objWebRpt.ProMan.AddProManRow(dr.FN + "Outer Wall", drWebextwall.WN, drWebOpens.W + drWebOpens.LO + drWebOpens.RO, drWebextwall.B, drWebOpens.LH, -((drWebOpens.W + drWebOpens.LO + drWebOpens.RO) * drWebOpens.LH * drWebextwall.B), "Cum");

                                    // xyse is the sloped length built from SST − SET and the
                                    // floor's SP by Pythagoras. With SST = 0.3, SET = 0.1 and SP =
                                    // 0.4 it is √(0.04 + 0.16) ≈ 0.447. The two trapezoid rows
                                    // then give 0.4 × (0.3 + 0.1) / 2 = 0.08 each.
                                    xyse = Math.Sqrt(Math.Pow((drWebOpens.SST - drWebOpens.SET), 2) + Math.Pow((dr.SP), 2));
                                    objWebRpt.ProMan.AddProManRow(dr.FN + "External Plastering", drWebextwall.WN, drWebOpens.W, 1, drWebOpens.H, -(drWebOpens.W * drWebOpens.H), "Sqm");
                                    objWebRpt.ProMan.AddProManRow(dr.FN + "External Plastering", drWebextwall.WN, dr.SP, drWebOpens.SST, drWebOpens.SET, dr.SP * (drWebOpens.SST + drWebOpens.SET) / 2, "Sqm");
                                    objWebRpt.ProMan.AddProManRow(dr.FN + "External Plastering", drWebextwall.WN, dr.SP, drWebOpens.SST, drWebOpens.SET, dr.SP * (drWebOpens.SST + drWebOpens.SET) / 2, "Sqm");
                                    // Strips of length W + LO + RO are added at widths SP, xyse
                                    // and SET, and one strip at width SST is deducted.
                                    objWebRpt.ProMan.AddProManRow(dr.FN + "External Plastering", drWebextwall.WN, drWebOpens.LO + drWebOpens.RO + drWebOpens.W, dr.SP, 1, (drWebOpens.LO + drWebOpens.RO + drWebOpens.W) * dr.SP, "Sqm");
                                    objWebRpt.ProMan.AddProManRow(dr.FN + "External Plastering", drWebextwall.WN, drWebOpens.LO + drWebOpens.RO + drWebOpens.W, xyse, 1, (drWebOpens.LO + drWebOpens.RO + drWebOpens.W) * xyse, "Sqm");
                                    objWebRpt.ProMan.AddProManRow(dr.FN + "External Plastering", drWebextwall.WN, drWebOpens.LO + drWebOpens.RO + drWebOpens.W, drWebOpens.SET, 1, (drWebOpens.LO + drWebOpens.RO + drWebOpens.W) * drWebOpens.SET, "Sqm");
                                    objWebRpt.ProMan.AddProManRow(dr.FN + "External Plastering", drWebextwall.WN, drWebOpens.LO + drWebOpens.RO + drWebOpens.W, drWebOpens.SST, 1, -(drWebOpens.LO + drWebOpens.RO + drWebOpens.W) * drWebOpens.SST, "Sqm");

                                    if (dr.FN != "Plinth")
                                    {
                                        // Inside, the opening face W × H is deducted once, and two
                                        // B × H jambs are added.
                                        objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebextwall.WN, drWebOpens.W, 1, drWebOpens.H, -(drWebOpens.W * drWebOpens.H), "Sqm");
                                        objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebextwall.WN, 1, drWebextwall.B, drWebOpens.H, drWebextwall.B * drWebOpens.H, "Sqm");
                                        objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebextwall.WN, 1, drWebextwall.B, drWebOpens.H, drWebextwall.B * drWebOpens.H, "Sqm");
                                    }
                                    if (dr.FN != "Plinth")
                                    {
                                        // The Y rule matches the one for inner-wall openings: Y of
                                        // 0 adds floor area and one plaster row, any other Y adds
                                        // two plaster rows.
                                        if (drWebOpens.Y == 0)
                                        {

                                            objWebRpt.ProMan.AddProManRow(dr.FN + "Floor Area", drWebextwall.WN, drWebOpens.W, drWebextwall.B, 1, drWebOpens.W * drWebextwall.B, "Sqm");
                                            objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebextwall.WN, drWebOpens.W, drWebextwall.B, 1, drWebextwall.B * drWebOpens.W, "Sqm");
                                        }
                                        else
                                        {

                                            objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebextwall.WN, drWebOpens.W, drWebextwall.B, 1, drWebextwall.B * drWebOpens.W, "Sqm");
                                            objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drWebextwall.WN, drWebOpens.W, drWebextwall.B, 1, drWebextwall.B * drWebOpens.W, "Sqm");
                                        }

                                    }

                                    objWebRpt.ProMan.AddProManRow(dr.FN + "Lintel Shuttering Area", drWebextwall.WN, drWebOpens.W, drWebextwall.B, 1, drWebextwall.B * drWebOpens.W, "Sqm");
                                    objWebRpt.ProMan.AddProManRow(dr.FN + "Lintel Shuttering Area", drWebextwall.WN, drWebOpens.W + drWebOpens.LO + drWebOpens.RO, drWebextwall.B, 1, drWebextwall.B * (drWebOpens.W + drWebOpens.LO + drWebOpens.RO), "Sqm");
                                    objWebRpt.ProMan.AddProManRow(dr.FN + "Lintel Shuttering Area", drWebextwall.WN, drWebOpens.W + drWebOpens.LO + drWebOpens.RO, drWebextwall.B, 1, drWebextwall.B * (drWebOpens.W + drWebOpens.LO + drWebOpens.RO), "Sqm");

                                }
                            }
                            BuildingDBase.BEAMRow drEWBeam = null;
                            // Beams on the same floor that share this exterior wall's name get
                            // external plaster of L × |LT − LF| on every floor. Above the plinth
                            // they also get L × |SLT − SLF| outside, plus one side and the soffit
                            // inside.
                            foreach (DataRow drbeam in ProESTMDI.ME.dsbuildingDBase.BEAM.Select("BN='" + drWebextwall.WN.Replace("'", "''") + "' and FID='" + dr.ID + "'"))
                            {
                                drEWBeam = (BuildingDBase.BEAMRow)drbeam;
                                if (drEWBeam.ACT)
                                {
                                    objWebRpt.ProMan.AddProManRow(dr.FN + "External Plastering", drEWBeam.BN, drEWBeam.L, 1, Math.Abs(drEWBeam.LT - drEWBeam.LF), drEWBeam.L * Math.Abs(drEWBeam.LT - drEWBeam.LF), "Sqm");

                                    if (dr.FN != "Plinth")
                                    {
                                        objWebRpt.ProMan.AddProManRow(dr.FN + "External Plastering", drEWBeam.BN, drEWBeam.L, 1, Math.Abs(dr.SLT - dr.SLF), drEWBeam.L * Math.Abs(dr.SLT - dr.SLF), "Sqm");
                                        objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drEWBeam.BN, drEWBeam.L, 1, Math.Abs(drEWBeam.LT - drEWBeam.LF), drEWBeam.L * Math.Abs(drEWBeam.LT - drEWBeam.LF), "Sqm");
                                        objWebRpt.ProMan.AddProManRow(dr.FN + "Internal Plastering", drEWBeam.BN, drEWBeam.L, drEWBeam.B, 1, (drEWBeam.L * drEWBeam.B), "Sqm");
                                    }
                                }
                            }
                        }
                    }

                    // StairCase appends this floor's flights and landings straight into objWebRpt,
                    // before the ramps and slabs.
                    StairCase(ref objWebRpt, dr.ID);
                    drwebruby = ProESTMDI.ME.dsbuildingDBase.Ramp.Select("FID='" + dr.ID + "'");
                    foreach (DataRow drRamp in drwebruby)
                    {
                        BuildingDBase.RampRow drWebRamp = (BuildingDBase.RampRow)drRamp;
                        if (drWebRamp.Required)
                        {
                            // A ramp uses the L of its LINE row when it has one, otherwise the L
                            // of its ARC row. With neither, the property access throws into the
                            // outer catch.
                            if (drWebRamp.LINERow != null)
                            {
                                objWebRpt.ProMan.AddProManRow(dr.FN + "Ramps", drWebRamp.Name, drWebRamp.LINERow.L, drWebRamp.RW, drWebRamp.RT, drWebRamp.LINERow.L * drWebRamp.RW * drWebRamp.RT, "Cum");
                            }
                            else
                            {
                                objWebRpt.ProMan.AddProManRow(dr.FN + "Ramps", drWebRamp.Name, drWebRamp.ARCRow.L, drWebRamp.RW, drWebRamp.RT, drWebRamp.ARCRow.L * drWebRamp.RW * drWebRamp.RT, "Cum");
                            }
                        }
                    }
                    drwebruby = ProESTMDI.ME.dsbuildingDBase.SLAB.Select("FID='" + dr.ID + "'");
                    foreach (DataRow drslab in drwebruby)
                    {
                        drwebslab = (BuildingDBase.SLABRow)drslab;
                        // The slab's outline is looked up by PID, and its Cat decides the branch
                        // below.
                        BuildingDBase.PLINERow drLine1 = ProESTMDI.ME.dsbuildingDBase.PLINE.FindByID(drwebslab.PID);
                        // Only active slabs off the plinth floor enter this branch. Plinth-floor
                        // and inactive slabs fall to the else branch, where only active plinth
                        // slabs with a "Slab" outline write rows.
                        if (drwebslab.ACT && drwebslab.FDRow.FN != "Plinth")
                        {
                            // A "Slab" outline adds volume A × |LT − LF| and adds A to floor,
                            // ceiling, roof and slab shuttering areas. These are the totals that
                            // the column, wall and beam rows deduct from.
                            if (drLine1.Cat == "Slab")
                            {
                                objWebRpt.ProMan.AddProManRow(dr.FN + "Slab", drwebslab.SN, 1, drwebslab.A, Math.Abs(drwebslab.LT - drwebslab.LF), drwebslab.A * Math.Abs(drwebslab.LT - drwebslab.LF), "Cum");
                                objWebRpt.ProMan.AddProManRow(dr.FN + "Floor Area", dr.FN, 1, drwebslab.A, 1, drwebslab.A, "Sqm");
                                objWebRpt.ProMan.AddProManRow(dr.FN + "Ceiling Area", dr.FN, 1, drwebslab.A, 1, drwebslab.A, "Sqm");
                                objWebRpt.ProMan.AddProManRow(dr.FN + "Roof Area", dr.FN, 1, drwebslab.A, 1, drwebslab.A, "Sqm");
                                objWebRpt.ProMan.AddProManRow(dr.FN + "Slab Shuttering Area", dr.FN, 1, drwebslab.A, 1, drwebslab.A, "Sqm");
                                // Edge shuttering runs over the slab's own outline and each PLINE
                                // whose Self holds its ID. For each active one, every edge adds
                                // length × |LT − LF|.
                                foreach (DataRow drp in ProESTMDI.ME.dsbuildingDBase.PLINE.Select("Self='" + drLine1.ID + "' or ID='" + drLine1.ID + "'"))
                                {
                                
                                    drp1 = (BuildingDBase.PLINERow)drp;
                                    if (drp1.ACT)
                                    {
                                        double sjs = 0;
                                        double secX = 0;
                                        double secX1 = 0;
                                        double secY = 0;
                                        double secY1 = 0;
                                        double secs = 0;
                                        double sjH = drwebslab.LT - drwebslab.LF;
                                        string[] secShape = drp1.Vtx.Split(new char[] { ';' });
                                        if (secShape.Length > 0)
                                        {
                                            int k = 0;
                                            // This edge walk has no circle case, so a circular
                                            // slab outline is measured edge by edge from its
                                            // vertex pairs. The closing edge again comes from the
                                            // catch.
                                            for (k = 0; k < secShape.Length -2; k = k + 2)
                                            {
                                                if (k < secShape.Length - 1)
                                                {
                                                    secX = Convert.ToDouble(secShape[k]);
                                                    secY = Convert.ToDouble(secShape[k + 1]);
                                                    try
                                                    {
                                                        secX1 = Convert.ToDouble(secShape[k + 2]);
                                                        secY1 = Convert.ToDouble(secShape[k + 3]);
                                                    }
                                                    catch
                                                    {
                                                        secX1 = Convert.ToDouble(secShape[0]);
                                                        secY1 = Convert.ToDouble(secShape[1]);
                                                    }
                                                    secs = Math.Sqrt(Math.Pow((secX - secX1), 2) + Math.Pow((secY - secY1), 2));
                                                    sjs = sjs + 1;
                                                    objWebRpt.ProMan.AddProManRow(dr.FN + "Slab Shuttering Area", dr.FN, secs, Math.Abs(drwebslab.LT - drwebslab.LF), 1, Math.Abs(drwebslab.LT - drwebslab.LF) * secs, "Sqm");
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                            else if (drLine1.Cat == "SKO" || drLine1.Cat == "SCO")
                            {
                                // Outlines of category "SKO" or "SCO" write Slab and Slab
                                // Shuttering rows with −A as a dimension; any other category
                                // writes nothing here.
                                objWebRpt.ProMan.AddProManRow(dr.FN + "Slab", drwebslab.SN, 1, -drwebslab.A, Math.Abs(drwebslab.LT - drwebslab.LF), drwebslab.A * Math.Abs(drwebslab.LT - drwebslab.LF), "Cum");
                                objWebRpt.ProMan.AddProManRow(dr.FN + "Slab Shuttering Area", drwebslab.SN, 1, -drwebslab.A, 1, drwebslab.A, "Sqm");
                            }
                        }
                        else
                        {
                            // Plinth-floor "Slab" outlines add the four plinth composition layers
                            // over A, which the plinth columns and beams deduct from. For example,
                            // A = 50 and PCSand = 0.1 add 5 to sand filling.
                            if (drwebslab.FDRow.FN == "Plinth" && drLine1.Cat == "Slab" && drwebslab.ACT)
                            {
                                objWebRpt.ProMan.AddProManRow("Plinth Composition Earth Filling", drwebslab.SN, 1, drwebslab.A, drOptions.PCEarth, drwebslab.A * drOptions.PCEarth, "Cum");
                                objWebRpt.ProMan.AddProManRow("Plinth Composition Sand Filling", drwebslab.SN, 1, drwebslab.A, drOptions.PCSand, drwebslab.A * drOptions.PCSand, "Cum");
                                objWebRpt.ProMan.AddProManRow("Plinth Composition PCC Filling", drwebslab.SN, 1, drwebslab.A, drOptions.BelowFloorPCCThickness, drwebslab.A * drOptions.BelowFloorPCCThickness, "Cum");
                                objWebRpt.ProMan.AddProManRow("Plinth Composition Damp Proof Course", drwebslab.SN, 1, drwebslab.A, drOptions.DPC, drwebslab.A * drOptions.DPC, "Cum");
                            }
                        }
                    }
                }
                // Sloped roof facets are triangulated only when RoofVally holds more than one row.
                if (ProESTMDI.ME.dsbuildingDBase.RoofVally.Rows.Count > 1)
                {
                    RoofSloped_ByTriangulation(ref objWebRpt);
                }
            }
            catch
            {
            }
            // This is a separate try, so the IPC_BOQ rows are added even when the building
            // sections above stopped on an exception.
            try
            {
                foreach (BuildingDBase.IPC_BOQRow dr in  ProESTMDI.ME.dsbuildingDBase.IPC_BOQ.Rows)
                {
                    // Each IPC_BOQ row is copied as it stands: Activity becomes the label, Desc
                    // the item name and Quantity the quantity, with unit "Cum" and dimensions of
                    // 1.
                    objWebRpt.ProMan.AddProManRow(dr.Activity.ToString(), dr.Desc.ToString(), 1, 1, 1, dr.Quantity, "Cum");

                }

            }
            catch  
            {
               
            }
            

            // Returns the dataset whether or not any rows were added, as long as it holds at least
            // one table.
            return (objWebRpt.Tables.Count > 0 ? objWebRpt : null);

        }
        /// <summary>
        /// Reports the staircases of one floor, where CurrentFloor is an FD ID. Flights are grouped
        /// by trimmed GP. Each flight gives waist slab and step rows, and each flight with another
        /// after it in its group gives a landing sized from where the two flight lines meet. All
        /// the work is inside one try, so an exception ends the remaining stair rows for this floor
        /// while WebReport carries on.
        /// </summary>
        private void StairCase(ref PubWeb rptSch, int CurrentFloor)
        {
            try
            {
                AcadLine objLine = null;
                AcadLine objLine1 = null;
                BuildingDBase.StairCaseRow drF = null;
                BuildingDBase.StairCaseRow drF1 = null;
                double[] fct = new double[5];
                double[] pnt = new double[3] { 0, 0, 0 };
                double[] mpnt = new double[3] { 0, 0, 0 };
                double[] ms = new double[3] { 0, 0, 0 };
                double[] me = new double[3] { 0, 0, 0 };
                double[] ps = new double[3] { 0, 0, 0 };
                double[] pe = new double[3] { 0, 0, 0 };
                double[] iSec = null;
                double L = 0;

                double LandingLength = 0;
                // drFD supplies the label prefix FN. An unknown floor ID leaves it null, and the
                // first row written then throws into this method's catch.
                BuildingDBase.FDRow drFD = ProESTMDI.ME.dsbuildingDBase.FD.FindByID(CurrentFloor);
                System.Collections.ArrayList aId = new System.Collections.ArrayList();
                // Group keys come from each StairCase row with WReq set on any floor, trimmed and
                // without duplicates. The floor filter is applied only when each group is selected
                // below.
                foreach (BuildingDBase.StairCaseRow drFirstSC in ProESTMDI.ME.dsbuildingDBase.StairCase.Rows)
                {
                    if (drFirstSC.WReq)
                    {
                        if (!aId.Contains(drFirstSC.GP.Trim()))
                        {
                            aId.Add(drFirstSC.GP.Trim());
                        }
                    }
                }
                foreach (string drGp in aId)
                {
                    // This filter tests GP and FID but not WReq, so every flight on this floor in
                    // a group flagged by any row is reported. Rows come in the order Select
                    // returns them, and that order decides which flight counts as next.
                    DataRow[] drSC = ProESTMDI.ME.dsbuildingDBase.StairCase.Select("GP='" + drGp.Replace("'", "''") + "' and FID='" + CurrentFloor + "'");
                    for (int i = 0; i < drSC.Length; i++)
                    {
                        drF = (BuildingDBase.StairCaseRow)drSC[i];
                        // drF1 is the next flight in the group. For the last flight the index
                        // throws and drF1 stays null. The catch then writes that flight's stored
                        // VolPost and Vol, so these two rows appear once per group on this floor,
                        // on its last flight.
                        try
                        {
                            drF1 = null;
                            drF1 = (BuildingDBase.StairCaseRow)drSC[i + 1];
                        }
                        catch
                        {
                            rptSch.ProMan.AddProManRow(drFD.FN + "StairCase", drF.SCN, 1, 1, 1, drF.VolPost, "Cum");
                            rptSch.ProMan.AddProManRow(drFD.FN + "StairCase", drF.SCN, 1, 1, 1, drF.Vol, "Cum");
                        }
                        // The riser height R is the rise LT − LF divided by the riser count,
                        // round(rise / RZR) + 1, with RZR read from the first DT row. A rise of
                        // 3.0 and RZR of 0.15 give 20 + 1 = 21 risers and R = 0.14286. L then
                        // comes back close to that count (about 20.9996, since R is rounded), and
                        // T = FL / L, so FL = 5.25 gives T ≈ 0.25. R and T are written back into
                        // the StairCase row.
                        drF.R = Math.Round((drF.LT - drF.LF) / (Math.Round((drF.LT - drF.LF) / Convert.ToDouble(ProESTMDI.ME.dsbuildingDBase.DT.Rows[0]["RZR"]), 0) + 1), 5);
                        L = (drF.LT - drF.LF) / drF.R;
                        L = (drF.LT - drF.LF) / drF.R;
                        drF.T = drF.FL / L;
                        ms[0] = drF.LINERow.SX; ms[1] = drF.LINERow.SY; ms[2] = drF.LF;
                        me[0] = drF.LINERow.EX; me[1] = drF.LINERow.EY; me[2] = drF.LT;
                        ps[0] = ms[0]; ps[1] = ms[1]; ps[2] = ms[2];
                        double xyse = 0;
                        double xyse1 = 0;
                        // xyse is the waist slab's sloped length from the flight line's L and the
                        // rise: L = 5.25 and a rise of 3 give √36.5625 ≈ 6.047.
                        xyse = Math.Sqrt(Math.Pow(drF.LINERow.L, 2) + Math.Pow((drF.LT - drF.LF), 2));
                        // The waist slab gives volume xyse × WSW × WST, shuttering for its soffit
                        // and both edges, and plastering for the same three faces.
                        rptSch.ProMan.AddProManRow(drFD.FN + "StairCase", drF.SCN, xyse, drF.WSW, drF.WST, xyse * drF.WSW * drF.WST, "Cum");
                        rptSch.ProMan.AddProManRow(drFD.FN + "Waist Slab Shuttering Area", drF.SCN, xyse, drF.WSW, 1, xyse * drF.WSW, "Sqm");
                        rptSch.ProMan.AddProManRow(drFD.FN + "Waist Slab Shuttering Area", drF.SCN, xyse, 1, drF.WST, (xyse * drF.WST), "Sqm");
                        rptSch.ProMan.AddProManRow(drFD.FN + "Waist Slab Shuttering Area", drF.SCN, xyse, 1, drF.WST, (xyse * drF.WST), "Sqm");
                        rptSch.ProMan.AddProManRow(drFD.FN + "StairCase Plastering Area", drF.SCN, xyse, drF.WSW, 1, xyse * drF.WSW, "Sqm");
                        rptSch.ProMan.AddProManRow(drFD.FN + "StairCase Plastering Area", drF.SCN, xyse, 1, drF.WST, (xyse * drF.WST), "Sqm");
                        rptSch.ProMan.AddProManRow(drFD.FN + "StairCase Plastering Area", drF.SCN, xyse, 1, drF.WST, (xyse * drF.WST), "Sqm");
                        // xyse1 is the triangular step section R × T / 2 rounded to three places;
                        // R = 0.14286 and T = 0.25 give 0.018.
                        xyse1 = Math.Round(((drF.R * drF.T) / 2), 3);
                        // There is one set of step rows per riser. Convert.ToInt32 rounds L to the
                        // nearest whole number, so 20.9996 writes 21 sets. Each set adds the step
                        // volume FW × xyse1, the tread FW × T, the riser FW × R and two plaster
                        // rows of R × T / 2.
                        for (int k = 0; k < Convert.ToInt32(L); k++)
                        {
                            rptSch.ProMan.AddProManRow(drFD.FN + "StairCase", drF.SCN, drF.FW, xyse1, 1, xyse1 * drF.FW, "Cum");
                            rptSch.ProMan.AddProManRow(drFD.FN + "StairCase Tread Area", drF.SCN, drF.FW, drF.T, 1, drF.FW * drF.T, "Sqm");
                            rptSch.ProMan.AddProManRow(drFD.FN + "StairCase Raiser Area", drF.SCN, drF.FW, 1, drF.R, drF.FW * drF.R, "Sqm");
                            rptSch.ProMan.AddProManRow(drFD.FN + "StairCase Plastering Area", drF.SCN, 1, drF.T, drF.R, (0.5 * (drF.R * drF.T)), "Sqm");
                            rptSch.ProMan.AddProManRow(drFD.FN + "StairCase Plastering Area", drF.SCN, 1, drF.T, drF.R, (0.5 * (drF.R * drF.T)), "Sqm");
                        }
                        // A landing is computed only between a flight and the next one in its
                        // group.
                        if (drF1 != null)
                        {
                            ms[0] = drF.LINERow.SX; ms[1] = drF.LINERow.SY; ms[2] =  0;
                            me[0] = drF.LINERow.EX; me[1] = drF.LINERow.EY; me[2] = 0;
                            // Both flight lines are drawn at z = 0 in the active AutoCAD
                            // document's model space only to get their intersection with both
                            // lines extended, and are then deleted. This needs Program.objACAD to
                            // have an open document.
                            objLine = ((Autodesk.AutoCAD.Interop.Common.AcadModelSpace)Program.objACAD.ActiveDocument.ModelSpace).AddLine(ms, me);
                            mpnt[0] = drF1.LINERow.SX; mpnt[1] = drF1.LINERow.SY; mpnt[2] = 0;
                            ps[0] = drF1.LINERow.EX; ps[1] = drF1.LINERow.EY; ps[2] = 0;
                            objLine1 = ((Autodesk.AutoCAD.Interop.Common.AcadModelSpace)Program.objACAD.ActiveDocument.ModelSpace).AddLine(mpnt, ps);
                            // IntersectWith returns coordinates as a flat array; only the first
                            // point (iSec[0], iSec[1]) is used. An empty result leaves
                            // LandingLength at 0.
                            iSec = (double[])objLine.IntersectWith(objLine1, Autodesk.AutoCAD.Interop.Common.AcExtendOption.acExtendBoth);
                            objLine.Delete();
                            objLine1.Delete();
                            LandingLength = 0;
                            if (iSec.Length > 0)
                            {
                                double spt = 0;
                                double epti = 0;
                                double m = 0;
                                // The test uses x + y sums as a one-number position along the
                                // flight. The landing length is the distance from the flight's end
                                // to the intersection only when the end's sum lies strictly
                                // between the start's and the intersection's, for example start 0,
                                // end 4 and intersection 5.
                                spt = ms[0] + ms[1];
                                epti = me[0] + me[1];
                                m = iSec[0] + iSec[1];
                                if ((spt < epti && epti < m) || (epti < spt && epti > m))
                                {
                                    LandingLength = Math.Sqrt(Math.Pow((me[0] - iSec[0]), 2) + Math.Pow((me[1] - iSec[1]), 2));
                                }
                            }
                            double LinLength = 0;
                            // With no usable intersection, or one at least a flight length away,
                            // the landing is half of each flight's FW plus the gap from this
                            // flight's end to the next one's start. FW of 1.2 each and a gap of
                            // 0.3 give 1.5. Otherwise the landing is the path from this flight's
                            // end to the intersection and on to the next start.
                            if (LandingLength == 0 || LandingLength >= drF.LINERow.L)
                            {
                                LinLength = ((drF.FW / 2) + (drF1.FW / 2) + (Math.Sqrt(Math.Pow((drF.LINERow.EX - drF1.LINERow.SX), 2) + Math.Pow((drF.LINERow.EY - drF1.LINERow.SY), 2))));

                            }
                            else
                            {
                                LinLength = (Math.Sqrt(Math.Pow((drF.LINERow.EX - iSec[0]), 2) + Math.Pow((drF.LINERow.EY - iSec[1]), 2)) + Math.Sqrt(Math.Pow((iSec[0] - drF1.LINERow.SX), 2) + Math.Pow((iSec[1] - drF1.LINERow.SY), 2)));

                            }
                            // The landing rows are volume LinLength × LW × WST, shuttering for the
                            // soffit and two edges, the landing floor, and plastering for the same
                            // three faces.
                            rptSch.ProMan.AddProManRow(drFD.FN + "StairCase", drF.SCN, LinLength, drF.LW, drF.WST, LinLength * drF.LW * drF.WST, "Cum");
                            rptSch.ProMan.AddProManRow(drFD.FN + "StairCase Landing Shuttering Area", drF.SCN, LinLength, drF.LW, 1, LinLength * drF.LW, "Sqm");
                            rptSch.ProMan.AddProManRow(drFD.FN + "StairCase Landing Shuttering Area", drF.SCN, LinLength, 1, drF.WST, LinLength * drF.WST, "Sqm");
                            rptSch.ProMan.AddProManRow(drFD.FN + "StairCase Landing Shuttering Area", drF.SCN, LinLength, 1, drF.WST, LinLength * drF.WST, "Sqm");
                            rptSch.ProMan.AddProManRow(drFD.FN + "Staircase Landing Floor", drF.SCN, LinLength, drF.LW, 1, LinLength * drF.LW, "Sqm");
                            rptSch.ProMan.AddProManRow(drFD.FN + "StairCase Plastering Area", drF.SCN, LinLength, drF.LW, 1, LinLength * drF.LW, "Sqm");
                            rptSch.ProMan.AddProManRow(drFD.FN + "StairCase Plastering Area", drF.SCN, LinLength, 1, drF.WST, LinLength * drF.WST, "Sqm");
                            rptSch.ProMan.AddProManRow(drFD.FN + "StairCase Plastering Area", drF.SCN, LinLength, 1, drF.WST, LinLength * drF.WST, "Sqm");
                        }
                    }
                }
            }
            catch
            { }
        }

        /// <summary>
        /// Adds roof rows for each active RoofVally row, then splits its sloped surface into
        /// triangles built from the boundary edges and the RoofSlope lines. Each triangle's Heron
        /// area gives a Roof volume row and two Roof Plastering rows. Per-edge failures are
        /// swallowed by an inner catch, so an edge that cannot be matched adds nothing. A failure
        /// outside the edge loop stops the whole method.
        /// </summary>
        public void RoofSloped_ByTriangulation(ref PubWeb rptSch)
        {
            peLine[] Bnd = null;
            peLine[] peLin = null;
            double MinValue = 0, MaxValue = 0;
            System.Collections.ArrayList aList = new System.Collections.ArrayList();
            System.Collections.ArrayList bList = new System.Collections.ArrayList();
            string[] str;
            string[] str1;
            double[] pnts;
            double[] p = new double[3];
            double[] p1 = new double[3];
            double[] p2 = new double[3];
            double sac = 0;
            string stat = "";
            try
            {
                foreach (BuildingDBase.RoofVallyRow dr in ProESTMDI.ME.dsbuildingDBase.RoofVally.Rows)
                {
                    if (dr.ACT)
                    {
                        // The outline's P × T goes to Roof Plastering and the stored V goes to
                        // Roof before any triangle rows are added.
                        rptSch.ProMan.AddProManRow("Roof Plastering", dr.RN, dr.PLINERow.P, 1, dr.T, dr.PLINERow.P * dr.T, "Sqm");
                        rptSch.ProMan.AddProManRow("Roof", dr.RN, 1, dr.A, dr.T, dr.V, "Cum");
                        str = dr.PLINERow.Vtx.Split(new char[] { ';' });
                        // Every piece of Vtx except the last is parsed as a coordinate.
                        pnts = new double[str.Length - 1];
                        for (int j = 0; j < pnts.Length; j++)
                        {
                            pnts[j] = Convert.ToDouble(str[j]);
                        }
                        str1 = dr.PLINERow.Blg.Split(new char[] { ';' });
                        // Bnd holds the closed boundary at height LF. Each x, y pair joins the
                        // next, and the last pair (i = pnts.Length − 2) joins back to the first.
                        // Eight numbers give four edges: (8 + 1) / 2 = 4 in integer division.
                        Bnd = new peLine[((pnts.Length + 1) / 2)];
                        int k = 0;
                        for (int i = 0; i < pnts.Length - 1; i = i + 2)
                        {
                            if (i != pnts.Length - 2)
                            {
                                Bnd[k++] = new peLine(Convert.ToDouble(pnts[i]), Convert.ToDouble(pnts[i + 1]), dr.LF, Convert.ToDouble(pnts[i + 2]), Convert.ToDouble(pnts[i + 3]), dr.LF);
                            }
                            else
                            {
                                Bnd[k++] = new peLine(Convert.ToDouble(pnts[i]), Convert.ToDouble(pnts[i + 1]), dr.LF, Convert.ToDouble(pnts[0]), Convert.ToDouble(pnts[1]), dr.LF);
                            }
                        }

                        MinValue = Convert.ToDouble(Math.Round((dr.LT - dr.LF), 3));
                        MaxValue = Convert.ToDouble(dr.T);
                        // The slope lines for this roof are the RoofSlope rows sharing its ID.
                        // Each one rises from z = LF at its LINE start to z = LT at its end.
                        DataRow[] rSlope = ProESTMDI.ME.dsbuildingDBase.RoofSlope.Select("ID='" + dr.ID + "'");
                        BuildingDBase.RoofSlopeRow drSlope = null;
                        peLin = new peLine[rSlope.Length];
                        k = 0;
                        foreach (DataRow dr1 in rSlope)
                        {
                            drSlope = (BuildingDBase.RoofSlopeRow)dr1;
                            peLin[k] = new peLine(drSlope.LINERow.SX, drSlope.LINERow.SY, dr.LF, drSlope.LINERow.EX, drSlope.LINERow.EY, dr.LT);
                            k = k + 1;
                        }
                        aList = new System.Collections.ArrayList();
                        peLine[] temp = new peLine[3];
                        System.Collections.ArrayList tempr = new System.Collections.ArrayList();
                        foreach (peLine drLine in Bnd)
                        {

                            aList = new System.Collections.ArrayList();
                            try
                            {
                                // For a boundary edge, aList gets the edge followed by every slope
                                // line that starts exactly at the edge's start or end, using exact
                                // floating-point equality. Fewer than two matches make aList[2]
                                // throw, and the catch skips that edge.
                                aList.Add(drLine);

                                foreach (peLine basicLine in peLin)
                                {
                                    if ((drLine.spX == basicLine.spX && drLine.spY == basicLine.spY && drLine.spZ == basicLine.spZ) || (drLine.epX == basicLine.spX && drLine.epY == basicLine.spY && drLine.epZ == basicLine.spZ))
                                    {
                                        aList.Add(basicLine);
                                    }
                                }
                                peLine aline = (peLine)aList[1];
                                peLine bline = (peLine)aList[2];
                                // When both slope lines end at the same point, the edge and the
                                // two lines form one triangle. Its Heron area, rounded to three
                                // places, gives a Roof volume of area × T and two Roof Plastering
                                // rows.
                                if (aline.epX == bline.epX && aline.epY == bline.epY && aline.epZ == bline.epZ)
                                {
                                    try
                                    {
                                        temp[0] = (peLine)aList[0];
                                        temp[1] = (peLine)aList[1];
                                        temp[2] = (peLine)aList[2];
                                        sac = Math.Round(getTriangleArea(temp[0].Length, temp[1].Length, temp[2].Length), 3);
                                        rptSch.ProMan.AddProManRow("Roof", dr.RN, 1, sac, dr.T, sac * dr.T, "Cum");
                                        rptSch.ProMan.AddProManRow("Roof Plastering", dr.RN, 1, sac, 1, sac, "Sqm");
                                        rptSch.ProMan.AddProManRow("Roof Plastering", dr.RN, 1, sac, 1, sac, "Sqm");
                                    }
                                    catch
                                    {
                                    }
                                }
                                else if (drLine.spX == bline.spX && drLine.spY == bline.spY && drLine.spZ == bline.spZ)
                                {
                                    temp[0] = (peLine)aList[0];
                                    temp[1] = (peLine)aList[2];
                                    temp[2] = new peLine(drLine.spX, drLine.spY, drLine.spZ, bline.epX, bline.epY, bline.epZ);
                                    sac = getTriangleArea(temp[0].Length, temp[1].Length, temp[2].Length);
                                    rptSch.ProMan.AddProManRow("Roof", dr.RN, 1, sac, dr.T, sac * dr.T, "Cum");
                                    rptSch.ProMan.AddProManRow("Roof Plastering", dr.RN, 1, sac, 1, sac, "Sqm");
                                    rptSch.ProMan.AddProManRow("Roof Plastering", dr.RN, 1, sac, 1, sac, "Sqm");
                                    temp[0] = new peLine(aline.epX, aline.epY, aline.epZ, bline.epX, bline.epY, bline.epZ);
                                    temp[1] = (peLine)aList[1];
                                    sac = getTriangleArea(temp[0].Length, temp[1].Length, temp[2].Length);

                                    rptSch.ProMan.AddProManRow("Roof", dr.RN, 1, sac, dr.T, sac * dr.T, "Cum");
                                    rptSch.ProMan.AddProManRow("Roof Plastering", dr.RN, 1, sac, 1, sac, "Sqm");
                                    rptSch.ProMan.AddProManRow("Roof Plastering", dr.RN, 1, sac, 1, sac, "Sqm");

                                }
                                else
                                {
                                    // Otherwise the roles swap. The first triangle uses the first
                                    // slope line and a line from the edge's start to that line's
                                    // end; the second uses the second slope line, the line between
                                    // both ends, and that same closing line.
                                    temp[0] = (peLine)aList[0];
                                    temp[1] = (peLine)aList[1];
                                    temp[2] = new peLine(drLine.spX, drLine.spY, drLine.spZ, aline.epX, aline.epY, aline.epZ);
                                    sac = getTriangleArea(temp[0].Length, temp[1].Length, temp[2].Length);
                                    rptSch.ProMan.AddProManRow("Roof", dr.RN, 1, sac, dr.T, sac * dr.T, "Cum");
                                    rptSch.ProMan.AddProManRow("Roof Plastering", dr.RN, 1, sac, 1, sac, "Sqm");
                                    rptSch.ProMan.AddProManRow("Roof Plastering", dr.RN, 1, sac, 1, sac, "Sqm");
                                    temp[0] = new peLine(aline.epX, aline.epY, aline.epZ, bline.epX, bline.epY, bline.epZ);
                                    temp[1] = (peLine)aList[2];
                                    sac = getTriangleArea(temp[0].Length, temp[1].Length, temp[2].Length);
                                    rptSch.ProMan.AddProManRow("Roof", dr.RN, 1, sac, dr.T, sac * dr.T, "Cum");
                                    rptSch.ProMan.AddProManRow("Roof Plastering", dr.RN, 1, sac, 1, sac, "Sqm");
                                    rptSch.ProMan.AddProManRow("Roof Plastering", dr.RN, 1, sac, 1, sac, "Sqm");
                                }
                            }
                            catch
                            {


                            }
                        }
                    }
                }
            }
            catch
            {


            }
        }

        /// <summary>
        /// Heron's formula from three side lengths: sides 3, 4 and 5 give s = 6 and √(6 × 3 × 2 ×
        /// 1) = 6. Lengths that cannot form a triangle, such as 1, 1 and 3, make the product
        /// negative, so Math.Sqrt returns NaN and that NaN flows into the roof rows.
        /// </summary>
        private double getTriangleArea(double a, double b, double c)
        {
            double s = (a + b + c) / 2;
            double ar = Math.Sqrt(s * (s - a) * (s - b) * (s - c));
            return ar;
        }
        /// <summary>
        /// Classifies a polyline. It returns "Circle" when every checked Blg value is −1 or 1,
        /// otherwise "Triangle" for six parsed coordinates, "Rectangle" for eight and "Non
        /// Geometry" for any other count. Vtx "0;0;4;0;4;3;" leaves six numbers once its last piece
        /// is dropped, so it is a triangle unless its Blg passes the circle test.
        /// </summary>
        private string GetShape(BuildingDBase.PLINERow PLINERow)
        {
            string ShapeList = "Non Geometry";
            bool blgSide = true;
            string[] shVtx = PLINERow.Vtx.Split(new char[] { ';' });
            // The last Vtx piece is not parsed.
            double[] shVertex = new double[shVtx.Length - 1];
            for (int i = 0; i < shVertex.Length; i++)
            {
                shVertex[i] = Convert.ToDouble(shVtx[i]);
            }
            string[] sha = PLINERow.Blg.Split(new char[] { ';' });
            try
            {
                // Checks every Blg piece except the last two. A non-numeric piece throws and ends
                // the check with blgSide as it stands. A Blg with two or fewer pieces is not
                // checked at all, so it counts as a circle.
                for (int i = 0; i < sha.Length - 2; i++)
                {
                    if (!(Convert.ToDouble(sha[i]) == -1 || Convert.ToDouble(sha[i]) == 1))
                    {
                        blgSide = false;
                    }
                }
            }
            catch
            { }
            // The switch counts coordinates beyond six. Seven numbers (case 1), like any count
            // other than six or eight, keep "Non Geometry".
            switch (shVertex.Length - 6)
            {
                case 0:
                    ShapeList = "Triangle";
                    break;
                case 1:

                    break;
                case 2:
                    ShapeList = "Rectangle";
                    break;
            }
            // The bulge test overrides the result from the vertex count.
            if (blgSide)
            {
                ShapeList = "Circle";
            }
            return ShapeList;
        }
    }
}
