/*
 * Draws one slab panel in AutoCAD model space as 2D reinforcement detailing. DrawSlabBars2D shifts
 * the panel's vertex list to the current drawing origin, outlines and labels it, and has
 * DrawSalbCrankBar2D build one bar block per span direction, which it then inserts at the panel
 * centre. In CAD2D mode, GetSideBeamsInSlab2D adds a red support outline for each edge into one
 * block named after the panel, and that block is inserted once at the end. The caller's UCS and
 * BeamInsPnt arrays carry state between calls: after each panel their X moves past its rightmost
 * vertex, so the next panel is drawn beside it.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using ColorIndex;
using AutoCADApp = Autodesk.AutoCAD.Interop.AcadApplication;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using TerrainLib;
using MelnoNix;

// Project Specific References Starts

using System.Windows.Forms;






namespace MelnoNix
{
	public partial class AutoCADUtil
	{
		#region Drawing Slab Bars
		//===============================================================================================
		
		private static void DrawSlabBars2D(ReportMode reportMode,double[] UCS, double SF, double TH, double  LLx, double LLy, double  maxX,double[] BeamInsPnt, BuildingDBase.SlabPitsRow drSlbpit, double MaxLength = 4000, double[] LLCorner = null)
		{
		
			// The whole body sits in one try with an empty catch, so any exception ends drawing of
			// this panel without reaching the caller, and entities already added stay in the
			// drawing.
			try {

			double Lx, Ly, thk;
			double L =  0;
			double L1, L2,L3;
			double dx=0;
			double dy =0;
			double dy2 =0;
			bool IsFirstSlab = false;
			/********************************************/
			double[] lbl_Slab_bend_Coords = {UCS[0], UCS[1] - (0.6 * SF), UCS[2]};
			// The title point sits 0.6*SF below the UCS origin. A panel whose title X equals
			// LLCorner X counts as the first panel, and the floor title text is not created for
			// it.
			if (reportMode != ReportMode.BBS )
			{
				if (lbl_Slab_bend_Coords[0] == LLCorner[0])
				{
					IsFirstSlab = true;
				}
			}
			
			AcadText objText = null;
			string  BlockName;
			string  BarBlockName;
			//---------
			AcadBlockReference objBlkREF = null;
			AcadBlock blkObj = null;
			double[] BlkInsPnt = {0,0,0};
			List<AcadEntity>  BeamArr = new List<AcadEntity>();
			// Hour, minute and second are appended unpadded, so the support block name differs
			// between panels with the same SPN only when they are drawn in different seconds.
			BlockName = "Beam" + drSlbpit.SPN+ "_Panel" + drSlbpit.SPN + " (" + System.DateTime.Now.Hour + System.DateTime.Now.Minute + System.DateTime.Now.Second + ")";
			//--------------
			double RotationAngle = 0;
			
			Lx = drSlbpit.Lx;
			Ly = drSlbpit.Ly;
			// Slab thickness is the difference of the two row levels, for example LT 3300 and LF
			// 3150 give 150.
			thk = drSlbpit.LT - drSlbpit.LF;
			
			if (reportMode == ReportMode.CAD2D)
			{
				// The floor title is only written in CAD2D mode, when the floor has at least one
				// slab-pit row and the title point was not matched to LLCorner.
				if (drSlbpit.FDRow.GetSlabPitsRows().Length > 0 && IsFirstSlab != true )
				{
					objText = Program.objACAD.ActiveDocument.ModelSpace.AddText(drSlbpit.FDRow.FN + " Floor Detailing", lbl_Slab_bend_Coords, 6 * TH);
					objText.color = ACAD_COLOR.acWhite;
					
					// Setting a style name that the drawing lacks throws, so the catch adds a
					// Tahoma style and assigns it again.
					try
					{
						//If the Font Size style (CMC) exist use it, from TextStyles collection
						objText.StyleName = "Tahoma";
					}
					catch
					{
						//If TextStyle (Font size CMC) does not exist, then create new one.
						AcadTextStyle txtStyl = null;
						txtStyl = Program.objACAD.ActiveDocument.TextStyles.Add("Tahoma");
						txtStyl.SetFont("Tahoma", false, false, 1,1);
						
						//Use the newly create text style.
						objText.StyleName= "Tahoma";
					}
				}
				
				
				
			}
			
			//Coordinates of Slab in UCS coordinates
			double[] SlabCoords = drSlbpit.Coordinates;			
			
			// The line angle D1 is used in radians for every label rotation and bar block
			// insertion below.
			RotationAngle = drSlbpit.LINERowByLINE_SlabPits3.D1;

			if (objText != null) {
				objText.Rotate(lbl_Slab_bend_Coords, RotationAngle);
			}

			var strRotateRebarMark = RotationAngle * (180/Math.PI);
			
			//Get Slabname from Floor Detailing
			string SlabName = drSlbpit.FDRow.FN;

			// Without a reference corner, the third vertex becomes the reference, so it lands
			// exactly on the UCS origin. With one, LLCorner is rewritten to where that vertex
			// lands relative to the caller's LLx and LLy.
			if (LLCorner == null)
			{
				LLx = SlabCoords[4];
				LLy = SlabCoords[5];
				LLCorner = new[] { UCS[0], UCS[1], 0.0 };
			}
			else
			{
				LLCorner[0] = (-1 * LLx) + SlabCoords[4] + UCS[0];
				LLCorner[1] = (-1 * LLy) + SlabCoords[5] + UCS[1];
				LLCorner[2] = 0;
			}
			

			// Offset coordinates according to reference point X and Y
			for (int  i = 0; i <= SlabCoords.Length-2    ; i = i + 2) {
				// Each X and Y is shifted by the reference point and moved to the UCS origin,
				// changing the panel's coordinate array in place. For example, LLx 100, UCS X 500
				// and a vertex X of 130 give 530.
				SlabCoords[i] = (-1 * LLx) + SlabCoords[i] + UCS[0];
				SlabCoords[i + 1] = (-1 * LLy) + SlabCoords[i + 1] + UCS[1];

				// maxX ends as the largest shifted X, and it is used at the end to advance the
				// origin for the next panel.
				if (maxX < SlabCoords[i]) {
					maxX = SlabCoords[i];
				}
			}
			//***************
			//Draw Slab Outline
			if (reportMode == ReportMode.CAD2D) 
			{
				// The outline uses the shifted coordinates without SF scaling, while the bar
				// insertion points below are multiplied by SF.
				Program.objACAD.ActiveDocument.ModelSpace.AddLightWeightPolyline(SlabCoords).Closed = true;				
				
				try
				{
					//Slab Bend Label Position
					if (IsFirstSlab == true )
					{
						objText.Move(lbl_Slab_bend_Coords, new[] {SlabCoords[4] * SF, SlabCoords[5] - (0.6 * SF), 0});
					}
				}
				catch
				{
				}
				
				//Slab Panel Label Position
				double[] lblpntAdj = { (SlabCoords[2] + (0.2 * SF)), (SlabCoords[3] - (0.2 * SF)), 0 };
				// The panel label sits 0.2*SF right of and below the second vertex, at half the
				// floor title's text height.
				lbl_Slab_bend_Coords = lblpntAdj;
				AcadText obSlb1 = Program.objACAD.ActiveDocument.ModelSpace.AddText("Slab Panel: " + drSlbpit.SPN, lbl_Slab_bend_Coords, 3 * TH);
				obSlb1.color = ACAD_COLOR.acWhite;
				// A drawing without the style gets it, as for the floor title above.
				try { obSlb1.StyleName = "Tahoma"; }
				catch { Program.objACAD.ActiveDocument.TextStyles.Add("Tahoma"); obSlb1.StyleName = "Tahoma"; }
				obSlb1.Rotate(lbl_Slab_bend_Coords, RotationAngle);
			}
			
			objText = null;

			bool SL1 = false;
			// The X drop from vertex 0 to vertex 1 is compared with Y of vertex 0 minus the last Y
			// in the array. For vertices (10,0),(0,0),(0,5),(10,5), 10 > -5 gives SL1 true, which
			// decides which span each support pair reinforces.
			if (SlabCoords[0] - SlabCoords[2] <= SlabCoords[1] - SlabCoords[SlabCoords.Length - 1]) {
				SL1 = false;
			}
			else {
				SL1 = true;
			}
			//Details of Top Side Caps
			if (SL1 == true) {
				//***************
				//Left Bar
				double[] mxLengthLeft = drSlbpit.MaxLengthOfLeft;
				double[] mxLengthRight = drSlbpit.MaxLengthOfRight;
				L1 = mxLengthLeft[1];
				L = mxLengthLeft[0];
				//
				L3 = mxLengthRight[1];
				L2 = mxLengthRight[0];
				//
				double LeftSupWidth = drSlbpit.LeftSupportWidth;
				double RightSupWidth = drSlbpit.RightSupportWidth;

				BarBlockName = drSlbpit.FDRow.FN + "_LyBar_" + drSlbpit.SPID.ToString("#000");
				// dx is the centre-to-centre span, for example supports 300 and 230 with Ly 4000
				// give 150 + 4000 + 115 = 4265.
				dx = LeftSupWidth / 2 + Ly + RightSupWidth / 2;
				dy2 = RightSupWidth / 2 + L3 + L2 / 2;
				// dy and dy2 take half the support width plus element 1 of the side's max-length
				// array plus half of element 0, for example 150 + 800 + 1200/2 = 1550.
				dy = LeftSupWidth / 2 + L1 + L / 2;
				DrawSalbCrankBar2D(Ly, thk, Lx, LeftSupWidth, RightSupWidth, L2, L, dx, dy2, dy,  objBlkREF, BarBlockName, drSlbpit.IsLeftContinuity, drSlbpit.IsRightContinuity, true,reportMode,drSlbpit.SPN ,drSlbpit.SPID,drSlbpit.SLABRow.SN ,drSlbpit.FDRow.FN,MaxLength);
				
				double[] lbl_LeftBar = { SlabCoords[0], SlabCoords[1], 0 };
				double[] lbl_RightBar = { SlabCoords[4], SlabCoords[5], 0 };
				
				
				// Vertices 0 and 2 are opposite corners, so their midpoint is the panel centre,
				// and it is scaled by SF for the bar block insertion.
				double [] blkLBar =MathFunctions.GetMidPoint2D(lbl_LeftBar, lbl_RightBar);
				
				
				BlkInsPnt[0] = blkLBar[0] * SF;
				BlkInsPnt[1] = blkLBar[1] * SF;
				BlkInsPnt[2] = 0;
				if (reportMode == ReportMode.CAD2D) {
					
					// Both calls add into the same block named BlockName, which collects all four
					// support outlines before it is inserted once after the branches.
					GetSideBeamsInSlab2D(LeftSupWidth, SlabCoords, "left", blkObj, ref BeamArr, BeamInsPnt, BlockName);
			
					GetSideBeamsInSlab2D(RightSupWidth, SlabCoords, "right", blkObj, ref BeamArr, BeamInsPnt, BlockName);
					try {
						// This insertion relies on DrawSalbCrankBar2D having left a block with
						// this name, and a failed insert is silently skipped.
						objBlkREF = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(BlkInsPnt, BarBlockName, 1, 1, 1, drSlbpit.LINERowByLINE_SlabPits3.D1);
					}
					catch {
					}
					
					// Ly bars are coloured cyan and Lx bars magenta in both branches.
					objBlkREF.color = ACAD_COLOR.acCyan;
				}

				//***************
				//Right Bar
				double[] mxLengthFront = drSlbpit.MaxLengthOfFront;
				double[] mxLengthBack = drSlbpit.MaxLengthOfBack;
				L1 = mxLengthFront[1];
				L = mxLengthFront[0];
				//
				L3 = mxLengthBack[1];
				L2 = mxLengthBack[0];
				//
				double FrontSupWidth = drSlbpit.FrontSupportWidth;
				double BackSupWidth = drSlbpit.BackSupportWidth;

				BarBlockName = drSlbpit.FDRow.FN + "_LxBar_" + drSlbpit.SPID.ToString("#000");
				// With SL1 true, the front and back supports frame the Lx span and produce the Lx
				// bar.
				dx = FrontSupWidth / 2 + Lx + BackSupWidth / 2;
				dy2 = BackSupWidth / 2 + L3 + L2 / 2;
				dy = FrontSupWidth / 2 + L1 + L / 2;

				DrawSalbCrankBar2D(Lx, thk, Ly, FrontSupWidth, BackSupWidth, L2, L, dx, dy2, dy, objBlkREF, BarBlockName, drSlbpit.IsFrontContinuity, drSlbpit.IsBackContinuity, false, reportMode, drSlbpit.SPN, drSlbpit.SPID, drSlbpit.SLABRow.SN, drSlbpit.FDRow.FN, MaxLength);
				
				double[] lbl_RightBarf = { SlabCoords[2], SlabCoords[3], 0 };
				double[] lbl_RightBarb = { SlabCoords[6], SlabCoords[7], 0 };
				
				
				// Vertices 1 and 3 give the same centre through the other diagonal.
				double[] blkfBar =MathFunctions.GetMidPoint2D(lbl_RightBarf, lbl_RightBarb);
				
				BlkInsPnt = new double[3];
				BlkInsPnt[0] = blkfBar[0] * SF;
				BlkInsPnt[1] = blkfBar[1] * SF;
				BlkInsPnt[2] = 0;
				
				if (reportMode == ReportMode.CAD2D) {
					
					GetSideBeamsInSlab2D(FrontSupWidth, SlabCoords, "front", blkObj, ref BeamArr, BeamInsPnt, BlockName);
				
					GetSideBeamsInSlab2D(BackSupWidth, SlabCoords, "back", blkObj, ref BeamArr, BeamInsPnt, BlockName);
					try {
						// The second bar is turned an extra quarter turn so it lies across the
						// first.
						objBlkREF = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(BlkInsPnt, BarBlockName, 1, 1, 1, (Math.PI / 2) + drSlbpit.LINERowByLINE_SlabPits3.D1);
					}
					catch {
					}
				
					objBlkREF.color = ACAD_COLOR.acMagenta;
				}
			}
			else {
				//***************
				//Left Bar
				double[] mxLengthLeft = drSlbpit.MaxLengthOfLeft;
				double[] mxLengthRight = drSlbpit.MaxLengthOfRight;
				L1 = mxLengthLeft[1];
				L = mxLengthLeft[0];
				//
				L3 = mxLengthRight[1];
				L2 = mxLengthRight[0];
				//
				double LeftSupWidth = drSlbpit.LeftSupportWidth;
				double RightSupWidth = drSlbpit.RightSupportWidth;
				// With SL1 false, the roles swap: the left and right supports frame the Lx span,
				// and the front and back supports frame the Ly span.
				BarBlockName = drSlbpit.FDRow.FN + "_LxBar_" + drSlbpit.SPID.ToString("#000");
				dx = LeftSupWidth / 2 + Lx + RightSupWidth / 2;
				dy2 = RightSupWidth / 2 + L3 + L2 / 2;
				dy = LeftSupWidth / 2 + L1 + L / 2;

				DrawSalbCrankBar2D(Lx, thk, Ly, LeftSupWidth, RightSupWidth, L2, L, dx, dy2, dy,objBlkREF, BarBlockName, drSlbpit.IsLeftContinuity, drSlbpit.IsRightContinuity,true, reportMode, drSlbpit.SPN, drSlbpit.SPID, drSlbpit.SLABRow.SN, drSlbpit.FDRow.FN, MaxLength);
				
				double[] lbl_LeftBar = { SlabCoords[0], SlabCoords[1], 0 };
				double[] lbl_RightBar = { SlabCoords[4], SlabCoords[5], 0 };
				
				
				double [] blkLBar =MathFunctions.GetMidPoint2D(lbl_LeftBar, lbl_RightBar);
				
				
				BlkInsPnt[0] = blkLBar[0] * SF;
				BlkInsPnt[1] = blkLBar[1] * SF;
				BlkInsPnt[2] = 0;
				
				
				
				if (reportMode == ReportMode.CAD2D) {
					
					GetSideBeamsInSlab2D(LeftSupWidth, SlabCoords, "left", blkObj, ref BeamArr, BeamInsPnt, BlockName);

					GetSideBeamsInSlab2D(RightSupWidth, SlabCoords, "right", blkObj, ref BeamArr, BeamInsPnt, BlockName);
					try {
						objBlkREF = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(BlkInsPnt, BarBlockName, 1, 1, 1,  drSlbpit.LINERowByLINE_SlabPits3.D1);
					}
					catch {
					}
					
					objBlkREF.color = ACAD_COLOR.acMagenta;
				}

				//***************
				//Right Bar
				double[] mxLengthFront = drSlbpit.MaxLengthOfFront;
				double[] mxLengthBack = drSlbpit.MaxLengthOfBack;
				L1 = mxLengthFront[1];
				L = mxLengthFront[0];
				//
				L3 = mxLengthBack[1];
				L2 = mxLengthBack[0];
				//
				double FrontSupWidth = drSlbpit.FrontSupportWidth;
				double BackSupWidth = drSlbpit.BackSupportWidth;
				BarBlockName = drSlbpit.FDRow.FN + "_LyBar_" + drSlbpit.SPID.ToString("#000");
				dx = FrontSupWidth / 2 + Ly + BackSupWidth / 2;
				dy2 = BackSupWidth / 2 + L3 + L2 / 2;
				dy = FrontSupWidth / 2 + L1 + L / 2;

				DrawSalbCrankBar2D(Ly, thk,Lx, FrontSupWidth, BackSupWidth, L2, L, dx, dy2, dy,  objBlkREF, BarBlockName, drSlbpit.IsFrontContinuity, drSlbpit.IsBackContinuity, false, reportMode, drSlbpit.SPN, drSlbpit.SPID, drSlbpit.SLABRow.SN, drSlbpit.FDRow.FN, MaxLength);
				
				double[] lbl_RightBarf = { SlabCoords[2], SlabCoords[3], 0 };
				double[] lbl_RightBarb = { SlabCoords[6], SlabCoords[7], 0 };
				
				
				double[] blkfBar =MathFunctions.GetMidPoint2D(lbl_RightBarf, lbl_RightBarb);
				
				
				BlkInsPnt[0] = blkfBar[0] * SF;
				BlkInsPnt[1] = blkfBar[1] * SF;
				BlkInsPnt[2] = 0;
				if (reportMode == ReportMode.CAD2D) {
					
					GetSideBeamsInSlab2D(FrontSupWidth, SlabCoords, "front", blkObj, ref BeamArr, BeamInsPnt, BlockName);

					GetSideBeamsInSlab2D(BackSupWidth, SlabCoords, "back", blkObj, ref BeamArr, BeamInsPnt, BlockName);
					try {
						objBlkREF = Program.objACAD.ActiveDocument.ModelSpace.InsertBlock(BlkInsPnt, BarBlockName, 1, 1, 1, (Math.PI / 2) + drSlbpit.LINERowByLINE_SlabPits3.D1);
					}
					catch {
					}
				
					objBlkREF.color = ACAD_COLOR.acCyan;
				}
			}
			//------------------
			//Slab Bounding Boxes
			if (reportMode == ReportMode.CAD2D) {
				AcadModelSpace ms11 = Program.objACAD.ActiveDocument.ModelSpace;
				
				// The block's base point is BeamInsPnt, and inserting it at that same point leaves
				// the support outlines at the panel coordinates they were built from.
				ms11.InsertBlock(new[] { BeamInsPnt[0], BeamInsPnt[1], BeamInsPnt[2] }, BlockName, 1, 1, 1, 0);
			}
			//===========================
			BeamInsPnt[0] = maxX + 2;
			UCS[0] = maxX + 2;
			//
			BeamArr = new List<AcadEntity>();
			}catch{}
		}

		/// <summary>
		/// Builds the outline of one support strip along one panel edge as an open four-point
		/// polyline: the edge's two vertices plus their copies offset by SupportWidth. It adds the
		/// polyline to the block named BLKName and to Ar. Only the first two values of each point
		/// from SlabCoords are used, and SlabCoords itself is not changed.
		/// </summary>
		private static void GetSideBeamsInSlab2D(double SupportWidth,
		                                         double[] SlabCoords,
		                                         string Type,
		                                         AcadBlock blk,
		                                         ref List<AcadEntity> Ar,
		                                         double[] InsPnt,
		                                         string BLKName)
		{
			try {
				// blk is passed by value, so the block obtained here is not handed back through
				// the caller's variable.
				blk = Program.objACAD.ActiveDocument.Blocks.Add(InsPnt, BLKName);
				//
				double[] verticesLine = { 0, 0, 0, 0, 0, 0, 0, 0 };
				double angle;
				double[] F = { 0, 0, 0 };
				double[] L = { 0, 0, 0 };
				// The edge is chosen by case-insensitive name: left is vertex 1 to 2, right is
				// vertex 0 to 3, front is vertex 0 to 1 and back is vertex 2 to 3.
				switch ((Type.ToLower())) {
					case "left":
						double[] s1 = { SlabCoords[0], SlabCoords[1], 0 };
						double[] s2 = { SlabCoords[2], SlabCoords[3], 0 };
						angle = MathFunctions.GetAngleinRadiansOfLine2D(s1, s2);
						double[] st1 = { SlabCoords[2], SlabCoords[3], 0 };
						F = st1;
						double[] st2 = { SlabCoords[4], SlabCoords[5], 0 };
						L = st2;
						// F and L are fresh copies of the edge end points, and Line2DOffset moves
						// them sideways by the support width.
						MathFunctions.Line2DOffset(ref F, ref L, SupportWidth);
						verticesLine[0] = SlabCoords[2];
						verticesLine[1] = SlabCoords[3];
						verticesLine[2] = F[0];
						verticesLine[3] = F[1];
						verticesLine[4] = L[0];
						verticesLine[5] = L[1];
						verticesLine[6] = SlabCoords[4];
						verticesLine[7] = SlabCoords[5];
						break;
					case "right":
						double[] s21 = { SlabCoords[2], SlabCoords[3], 0 };
						double[] s22 = { SlabCoords[0], SlabCoords[1], 0 };
						angle = MathFunctions.GetAngleinRadiansOfLine2D(s21, s22);
						double[] st21 = { SlabCoords[0], SlabCoords[1], 0 };
						F = st21;
						double[] st22 = { SlabCoords[6], SlabCoords[7], 0 };
						L = st22;
						// The right edge is taken in the opposite vertex order to the left, and
						// its offset is negated.
						MathFunctions.Line2DOffset(ref F, ref L,-SupportWidth);
						verticesLine[0] = SlabCoords[0];
						verticesLine[1] = SlabCoords[1];
						verticesLine[2] = F[0];
						verticesLine[3] = F[1];
						verticesLine[4] = L[0];
						verticesLine[5] = L[1];
						verticesLine[6] = SlabCoords[6];
						verticesLine[7] = SlabCoords[7];
						break;
					case "front":
						double[] s31 = { SlabCoords[2], SlabCoords[3], 0 };
						double[] s32 = { SlabCoords[4], SlabCoords[5], 0 };
						angle = MathFunctions.GetAngleinRadiansOfLine2D(s31, s32);
						double[] st31 = { SlabCoords[0], SlabCoords[1], 0 };
						F = st31;
						double[] st32 = { SlabCoords[2], SlabCoords[3], 0 };
						L = st32;
						MathFunctions.Line2DOffset(ref F, ref L, SupportWidth);
						verticesLine[0] = SlabCoords[0];
						verticesLine[1] = SlabCoords[1];
						verticesLine[2] = F[0];
						verticesLine[3] = F[1];
						verticesLine[4] = L[0];
						verticesLine[5] = L[1];
						verticesLine[6] = SlabCoords[2];
						verticesLine[7] = SlabCoords[3];
						break;
					case "back":
						double[] s41 = { SlabCoords[6], SlabCoords[7], 0 };
						double[] s42 = { SlabCoords[0], SlabCoords[1], 0 };
						angle = MathFunctions.GetAngleinRadiansOfLine2D(s41, s42);
						double[] st41 = { SlabCoords[4], SlabCoords[5], 0 };
						F = st41;
						double[] st42 = { SlabCoords[6], SlabCoords[7], 0 };
						L = st42;
						MathFunctions.Line2DOffset(ref F, ref L, SupportWidth);
						verticesLine[0] = SlabCoords[4];
						verticesLine[1] = SlabCoords[5];
						verticesLine[2] = F[0];
						verticesLine[3] = F[1];
						verticesLine[4] = L[0];
						verticesLine[5] = L[1];
						verticesLine[6] = SlabCoords[6];
						verticesLine[7] = SlabCoords[7];
						break;
					// Any other Type leaves all eight values zero, and that polyline is still
					// added.
					default:
						break;
				}
				//
				AcadLWPolyline Polyline1 = blk.AddLightWeightPolyline(verticesLine);
				// Support outlines are drawn red at a 0.50 mm lineweight, which sets them apart
				// from the cyan and magenta bar blocks.
				Polyline1.Lineweight = ACAD_LWEIGHT.acLnWt050;
				Polyline1.color = ACAD_COLOR.acRed;
				Polyline1.Thickness = 0;
				Ar.Add((AcadEntity)Polyline1);
				//
			}catch{}
		}

		#endregion
	}
}
