' Designs a rectangular reinforced-concrete column for axial load, moments about both axes and
' shear, and can write every step to an HTML report. Factored forces come from SevereForces. The
' steel percentage is then raised in trial steps, once per axis, until the section's interaction
' ordinate exceeds the applied moment factor. The larger of the two percentages is checked against
' the remaining load cases in biaxial bending. Shear is designed from concrete strength against
' the larger of analysis shear and sway shear from the framing beams' moment capacities, and
' confining hoops are sized last. Results come back through ReBars, RebarCoords, Stg and
' ConfiningHoops, and any failure jumps to DesignEnd.
Option Strict Off
Option Explicit On

Imports AEC.UnitSystems

Partial Public Class RCDesign

   Public Shared Sub ColumnDesign13920(ByRef oRCD As RCDesignProperties, ByRef ReBars As Object, ByRef RebarCoords As Object, ByRef Stg As String, ByRef tSteelTies As MyTables.tSteelTiesDataTable, ByRef ConfiningHoops As String)
      Dim WriteToFile As Boolean = oRCD.WriteToFile
      Dim HtmlTitle As String

      ' The report file is created and opened here. Every later Write* call depends on it when
      ' WriteToFile is set, and it is closed only at DesignEnd.
      If WriteToFile = True Then
         HtmlTitle = "COLUMN " & oRCD.HtmlFileName & " DESIGN IS 13920"
         Call CreateHTML(HtmlTitle, oRCD.outputFilePath)
         Call OpenHTML(HtmlTitle, oRCD.outputFilePath)
      End If

      Dim PuF(2), MuxF(2), MuyF(2) As Double
      Dim SevereIndex As Integer
      Dim VuxValue, VuyValue As Double
      Dim VuX, VuY As Force

      SevereIndex = 0
      Dim FoYmin As Double
      FoYmin = oRCD.FoYmin

      'get factored axial forces, moments and shears
      SevereForces(oRCD, PuF, MuxF, MuyF, VuxValue, VuyValue)
      ' SevereForces returns plain doubles for shear, so they are wrapped as Force values here for
      ' the later comparison against sway shear.
      VuX.value = VuxValue
      VuY.value = VuyValue
      ' FoYmin is scaled by 1000 once, after it is read from oRCD and before DuctileChecksColumns
      ' uses it.
      FoYmin = FoYmin * 1000

      Dim LultBF, DimTLf, DimLf, dc, bDia, soMarea, Sv, minSv, bf, limitL, WcrLimit, minSp, maxSp As Length
      Dim fck, fy, fc, Ec, Es, fys As Stress
      Dim gc, gs, gl, CreepCoeft As Double
      Dim elong, ptMin, ptMax As Percentage
      Dim AsMin, Ast As Area
      Dim xIntWC, xIntWS As Weight
      Dim BeamTy As BeamType

      ' These locals are copies taken from oRCD. They feed the parameter table and the later
      ' geometry. The design calls mostly read oRCD directly instead.
      LultBF = oRCD.L
      DimTLf = oRCD.Dx
      DimLf = oRCD.Dz
      fck = oRCD.fck
      fy = oRCD.fy
      fc = oRCD.fc
      Ec = oRCD.Ec
      Es = oRCD.Es
      gc = oRCD.gc
      gs = oRCD.gs
      dc = oRCD.dc
      elong = oRCD.elong
      AsMin = oRCD.AsMin
      Ast = oRCD.Ast
      ptMin = oRCD.ptMin
      ptMax = oRCD.ptMax
      xIntWC = oRCD.wc
      xIntWS = oRCD.ws
      gl = oRCD.gl
      bDia = oRCD.bDia
      fys = oRCD.fys
      soMarea = oRCD.s_bar
      Sv = oRCD.Sv
      minSv = oRCD.minSv
      bf = oRCD.bf
      limitL = oRCD.limitL
      CreepCoeft = oRCD.CreepCoeft
      BeamTy = oRCD.BeamTy
      WcrLimit = oRCD.WcrLimit
      minSp = oRCD.minSp
      maxSp = oRCD.maxSp

      ' Steel limits are percentages of the gross section, e.g. ptMin 0.8, Dx 300, Dz 450 gives
      ' 0.8*300*450/100 = 1080.
      AsMin.value = ptMin.value * DimTLf.value * DimLf.value / 100
      Ast.value = ptMax.value * DimTLf.value * DimLf.value / 100

      Dim ele As Percentage
      Dim StressStrainCurvevs() As Double = Nothing
      Dim ossv As Length
      Dim CLR() As String
      ReDim CLR(1)

      Dim LineCtColumn As Object(,)
      If WriteToFile = True Then
         Call WriteHtmlTitleRow("Design Parameters", True)
         LineCtColumn = DesignParametersColumn(oRCD, oRCD.outSys, fck, gc, Ec, fy, gs, Es, LultBF, DimTLf, DimLf, dc, AsMin, Ast, ptMin, ptMax, xIntWC, xIntWS, gl, bDia, fys, soMarea, Sv, minSv, bf, limitL, CreepCoeft, BeamTy, WcrLimit, minSp, maxSp)
      End If

      Dim D1, b1, D2, b2 As Length
      Dim SteelPctA, SteelPctB As Percentage
      Dim OKpo As Integer
      ' The beam depths on the Left direction at joints A and B feed both the ductile checks and
      ' the clear height in the XX direction.
      FramingBeamData(Joint.A, Direction.Left, b1, D1, SteelPctA, CLR)
      FramingBeamData(Joint.B, Direction.Left, b2, D2, SteelPctB, CLR)
      Call DuctileChecksColumns(oRCD, LultBF, DimTLf, DimLf, D1, D2, FoYmin, oRCD.fck, oRCD.fc, oRCD.fy, oRCD.elong, oRCD.NrOfFloors, WriteToFile)
      Dim TempUnsuppLength, TempUnsuppLengthL As Length
      ' The clear height subtracts half of each beam depth, e.g. L 3000, D1 450, D2 500 gives 3000
      ' - 475 = 2525.
      TempUnsuppLength.value = LultBF.value - (D1.value + D2.value) / 2

      ' The same is done with the Front beams, giving the clear height used for the YY-direction
      ' biaxial check.
      FramingBeamData(Joint.A, Direction.Front, b1, D1, SteelPctA, CLR)
      FramingBeamData(Joint.B, Direction.Front, b2, D2, SteelPctB, CLR)
      TempUnsuppLengthL.value = LultBF.value - (D1.value + D2.value) / 2

      Dim itc As Percentage
      Dim StressStrainCurvefd() As Double = Nothing
      Dim NMtable(1, 3) As Object
      Dim LL3000 As String = Nothing
      Dim CaseLabel As String = Nothing

      If WriteToFile = True Then Call WriteHtmlHeader1Row("Stress-Strain Curve 38.1 IS 456", "blue")

      Call StressStrainCurves(oRCD.fy, oRCD.gs, oRCD.Es, WriteToFile)

      If WriteToFile = True Then
         Call WriteHtmlRow("Factored Load Pu", "From analysis", "Pu", Format(PuF(0), "###,000"), "N", "")
         Call WriteHtmlRow("Factored moment about YY", "From analysis", "Muy", Format(MuyF(0), "###,000"), "Nmm", "Along XX -AXIS")
         Call WriteHtmlRow("Factored moment about XX", "From analysis", "Mux", Format(MuxF(0), "###,000"), "Nmm", "Along YY -AXIS")
      End If

      Dim RowCtColumn As Integer
      Dim Deltay, Deltax, Deltat As Double
      Dim IIsAdequate As Boolean
      Dim RebarFaceID As RebarFace

      ' There are two passes. Pass 0 bends about one axis using MuyF with Dx as the depth, and
      ' pass 1 uses MuxF with Dz as the depth. The width/depth arguments to
      ' ColumnDesignShortWithMoment are swapped between the passes to match.
      For RowCtColumn = 0 To 1

         ' This is the axial ratio Pu/(fck*b*D), e.g. 1,200,000/(25*450*300) = 0.356. It is the
         ' abscissa at which the section curve is read.
         Deltay = Math.Round(PuF(SevereIndex) / (oRCD.fck.value * DimLf.value * DimTLf.value), 3)
         If WriteToFile = True Then Stg = "=" & PuF(SevereIndex) & "/ (" & oRCD.fck.value & "*" & DimLf.value & "*" & DimTLf.value & ")" : Call WriteHtmlRow("Pu/fck*b*d factor", Stg, "&delta;y", Deltay, "", " ")

         Select Case RowCtColumn

            Case 0
               CaseLabel = "About ZZ"
               ' The moment factor uses the depth squared, so Dx is squared in pass 0 and Dz in
               ' pass 1.
               Deltax = Math.Round(MuyF(SevereIndex) / (oRCD.fck.value * DimLf.value * DimTLf.value ^ 2), 3)
               If WriteToFile = True Then Stg = "=" & MuyF(SevereIndex) & "/ (" & oRCD.fck.value & "*" & DimLf.value & "*" & DimTLf.value & "^2)" : Call WriteHtmlRow("Mu/fck*b*d^2 factor", Stg, "&delta;x", Deltax, "", " ") : Call ReportBreak("CASE ALONG XX DIRECTION", "Red")

            Case 1
               CaseLabel = "About XX"
               Deltax = Math.Round(MuxF(SevereIndex) / (oRCD.fck.value * DimTLf.value * DimLf.value ^ 2), 3)
               If WriteToFile = True Then Stg = "=" & MuxF(SevereIndex) & "/ (" & oRCD.fck.value & "*" & DimTLf.value & "*" & DimLf.value & "^2)" : Call WriteHtmlRow("Mu/fck*b*d^2 factor", Stg, "&delta;x", Deltax, "", " ") : Call ReportBreak("CASE ALONG YY DIRECTION", "Red")

         End Select

         IIsAdequate = False
         ele = oRCD.ptMin
         RebarFaceID = RebarFace.FourFaces
         Do

            ' The limit is tested before each increment. Exceeding ptMax abandons the whole design
            ' through DesignEnd, and the message box only appears when a report is being written.
            If ele.value > oRCD.ptMax.value Then
               If WriteToFile = True Then Call WriteHtmlHeader1Row("SECTION INADEQUATE : DESIGN FAILS", "red") : MsgBox("Design FAILS or requires modified section")
               GoTo DesignEnd
            End If

            ele.value = ele.value + itc.value

            Select Case RowCtColumn
               Case 0
                  ' Each trial returns the steel percentage it used and refills
                  ' StressStrainCurvevs with the section's curve for that percentage.
                  ele = ColumnDesignShortWithMoment(DimLf, DimTLf, oRCD.dc, oRCD.fck, oRCD.fy, oRCD.Ec, oRCD.Es, oRCD.gc, oRCD.gs, ele, itc, oRCD.bDia, oRCD.minSp, RebarFaceID, StressStrainCurvevs, IIsAdequate, CaseLabel, LL3000, WriteToFile)
               Case 1
                  ele = ColumnDesignShortWithMoment(DimTLf, DimLf, oRCD.dc, oRCD.fck, oRCD.fy, oRCD.Ec, oRCD.Es, oRCD.gc, oRCD.gs, ele, itc, oRCD.bDia, oRCD.minSp, RebarFaceID, StressStrainCurvevs, IIsAdequate, CaseLabel, LL3000, WriteToFile)
            End Select

            ' The curve's ordinates are swapped so it can be interpolated by the axial ratio.
            ' Deltat is the moment factor the section resists at Deltay.
            SwapArrayOrdinatesXY(StressStrainCurvevs, StressStrainCurvefd)
            Deltat = Math.Round(InterpolatedValue(StressStrainCurvefd, Deltay), 3)
            If WriteToFile = True Then Call WriteHtmlRow("Mu/fck*b*d^2 factor", "for p% = " & ele.value, "&delta;t", Deltat, "", "Iteration until &delta;t > " & Deltax) : _
            Call WriteHtmlRow("***********************", "*****************************", "*******", "*******", "******", "***************")

         Loop Until Deltat > Deltax

         If WriteToFile = True Then Call WriteHtmlRow("****SUCCEEDED******", "***SUCCEEDED***", "*******", "*******", "******", "***************") : _
         Call WriteHtmlHeader1Row("TRAILS END with Steel = " & ele.value & "%", "red")
         'TABULATE FOR FUTURE BIAXIAL COMP
         NMtable(RowCtColumn, 0) = ele
         ' The row for this pass stores the steel percentage, the case label, the resisted factor
         ' and the curve. The biaxial stage picks from these rows.
         NMtable(RowCtColumn, 1) = LL3000
         NMtable(RowCtColumn, 2) = Deltat
         NMtable(RowCtColumn, 3) = StressStrainCurvefd

         ' Once the trials succeed, the design call is repeated with the final percentage so that
         ' LL3000 holds the label of the adopted case.
         If WriteToFile = True Then IIsAdequate = True

         Select Case RowCtColumn
            Case 0
               ele = ColumnDesignShortWithMoment(DimLf, DimTLf, oRCD.dc, oRCD.fck, oRCD.fy, oRCD.Ec, oRCD.Es, oRCD.gc, oRCD.gs, ele, itc, oRCD.bDia, oRCD.minSp, RebarFaceID, StressStrainCurvevs, IIsAdequate, CaseLabel, LL3000, WriteToFile)
            Case 1
               ele = ColumnDesignShortWithMoment(DimTLf, DimLf, oRCD.dc, oRCD.fck, oRCD.fy, oRCD.Ec, oRCD.Es, oRCD.gc, oRCD.gs, ele, itc, oRCD.bDia, oRCD.minSp, RebarFaceID, StressStrainCurvevs, IIsAdequate, CaseLabel, LL3000, WriteToFile)
         End Select

         If WriteToFile = True Then Call WriteHtmlHeader1Row("^^^" & LL3000 & " with p% =" & ele.value, "blue") : _
         Call WriteHtmlRow("_______________________", "______________", "______", "________", "_________", "________________")

         ' The increment is cleared so the second pass starts again from ptMin.
         itc.value = 0

      Next RowCtColumn

      ' The governing direction is the one needing more steel. On equal percentages the strict
      ' comparison selects pass 1. Its label, percentage and curve are carried forward together.
      LL3000 = IIf(NMtable(0, 0).value > NMtable(1, 0).value, NMtable(0, 1), NMtable(1, 1))

      ele = IIf(NMtable(0, 0).value > NMtable(1, 0).value, NMtable(0, 0), NMtable(1, 0))

      If WriteToFile = True Then Call WriteHtmlHeader1Row("WORST CASE of above", "red") : Call WriteHtmlHeader1Row(LL3000 & " with p% =" & ele.value, "red")
      StressStrainCurvefd = IIf(NMtable(0, 0).value > NMtable(1, 0).value, NMtable(0, 3), NMtable(1, 3))

      Dim FFP As Length
      Dim IhaveGotSteel As String
      IhaveGotSteel = CBool(False)

      Dim AxFb, AxFbY, u_MuzF As Force
      Dim MuzFb, MuxFb As Double

      If WriteToFile = True Then Call ReportBreak("CHECKS ADEQUACY Other LCs", "blue")
      Dim lk As Integer
      For lk = 0 To 1

         Select Case lk

            Case 0
               If WriteToFile = True Then Call WriteHtmlHeader1Row("Forces along XX Direction", "blue")
               ' Indices 1 and 2 of the force arrays are the other load combinations. Index 1 is
               ' checked in the XX direction and index 2 in the YY direction.
               AxFb.value = PuF(SevereIndex + 1)
               MuzFb = MuyF(SevereIndex + 1)
               MuxFb = MuxF(SevereIndex + 1)

               ' PeeUZ uses the adopted percentage and the clear height for this direction, and
               ' sets FFP. BiaxialCheck then uses FFP together with the governing curve and
               ' returns "PASS" or "FAIL".
               u_MuzF = PeeUZ(ColumnShape.Rectangle, ele, oRCD.fck, oRCD.fy, TempUnsuppLength, DimLf, DimTLf, FFP, True, WriteToFile)
               IhaveGotSteel = BiaxialCheck(oRCD.fck, DimTLf, DimLf, FFP, u_MuzF, AxFb, MuzFb, MuxFb, StressStrainCurvefd, WriteToFile)

            Case 1
               If WriteToFile = True Then Call WriteHtmlHeader1Row("Forces along YY Direction", "blue")
               AxFbY.value = PuF(SevereIndex + 2)
               MuzFb = MuyF(SevereIndex + 2)
               MuxFb = MuxF(SevereIndex + 2)

               u_MuzF = PeeUZ(ColumnShape.Rectangle, ele, oRCD.fck, oRCD.fy, TempUnsuppLengthL, DimTLf, DimLf, FFP, True, WriteToFile)
               IhaveGotSteel = BiaxialCheck(oRCD.fck, DimLf, DimTLf, FFP, u_MuzF, AxFbY, MuzFb, MuxFb, StressStrainCurvefd, WriteToFile)
         End Select

         If IhaveGotSteel = "FAIL" Then
            Do
               ' On failure the steel is raised by 0.5% per step, the section and its curve are
               ' redesigned, and the check is repeated. This continues until it passes or ptMax is
               ' exceeded.
               itc.value = 0.5  'Increase reinforcement by half a percent and check again
               ele.value = ele.value + itc.value
               If ele.value > oRCD.ptMax.value Then
                  If WriteToFile = True Then Call WriteHtmlHeader1Row("SECTION INADEQUATE : DESIGN FAILS", "red") : MsgBox("Design FAILS or requires modified section")
                  GoTo DesignEnd
               End If

               Select Case lk

                  Case 0
                     CaseLabel = "BIAX @ ZZ"
                     ele = ColumnDesignShortWithMoment(DimLf, DimTLf, oRCD.dc, oRCD.fck, oRCD.fy, oRCD.Ec, oRCD.Es, oRCD.gc, oRCD.gs, ele, itc, oRCD.bDia, oRCD.minSp, RebarFaceID, StressStrainCurvevs, IIsAdequate, CaseLabel, LL3000, WriteToFile)
                     u_MuzF = PeeUZ(ColumnShape.Rectangle, ele, oRCD.fck, oRCD.fy, TempUnsuppLength, DimLf, DimTLf, FFP, True, WriteToFile)

                  Case 1
                     CaseLabel = "BIAX @ XX"
                     ele = ColumnDesignShortWithMoment(DimTLf, DimLf, oRCD.dc, oRCD.fck, oRCD.fy, oRCD.Ec, oRCD.Es, oRCD.gc, oRCD.gs, ele, itc, oRCD.bDia, oRCD.minSp, RebarFaceID, StressStrainCurvevs, IIsAdequate, CaseLabel, LL3000, WriteToFile)
                     u_MuzF = PeeUZ(ColumnShape.Rectangle, ele, oRCD.fck, oRCD.fy, TempUnsuppLengthL, DimTLf, DimLf, FFP, True, WriteToFile)
               End Select

               ' The curve refreshed by this trial replaces the governing one, so later checks and
               ' the final ele use the raised percentage.
               SwapArrayOrdinatesXY(StressStrainCurvevs, StressStrainCurvefd)
               If lk = 0 Then
                  IhaveGotSteel = BiaxialCheck(oRCD.fck, DimTLf, DimLf, FFP, u_MuzF, AxFb, MuzFb, MuxFb, StressStrainCurvefd, WriteToFile)
               Else
                  IhaveGotSteel = BiaxialCheck(oRCD.fck, DimLf, DimTLf, FFP, u_MuzF, AxFbY, MuzFb, MuxFb, StressStrainCurvefd, WriteToFile)
               End If
            Loop Until IhaveGotSteel = "PASS"

         End If
      Next

      If WriteToFile = True Then Call ReportBreak("SHEAR STRENGTH", "blue")
      Dim SSnVcb As Stress
      ' The base concrete shear stress from TaCee depends on the final steel percentage.
      SSnVcb = TaCee(oRCD.fck, ele.value, WriteToFile, False, oRCD.inSys, oRCD.outSys)

      Dim AsIS As Area
      ' The net concrete area excludes the steel, e.g. p 2% on 300x450 gives 0.98*135000 = 132300.
      AsIS.value = Math.Round((1.0# - ele.value / 100.0#) * DimTLf.value * DimLf.value, 0)

      ' Axial factor, limited to 1.5, taken on the least axial load
      Dim deltaAxialFa As Double
      ' The factor is 1 + 3*Pu/(Ac*fck), capped at 1.5, using the smaller of the two biaxial axial
      ' loads. For example, Pu 500000, Ac 132300 and fck 25 give 1.454.
      deltaAxialFa = IIf(Math.Round(1 + (3 * IIf((AxFb.value < AxFbY.value), AxFb.value, AxFbY.value)) / (AsIS.value * oRCD.fck.value), 3) > 1.5, 1.5, _
         Math.Round(1 + (3 * IIf((AxFb.value < AxFbY.value), AxFb.value, AxFbY.value)) / (AsIS.value * fck.value), 3))

      If WriteToFile = True Then
         Stg = "= 1 + (3 *" & IIf((AxFb.value < AxFbY.value), AxFb.value, AxFbY.value) & "/ (" & AsIS.value & "*" & oRCD.fck.value & "))"
         Call WriteHtmlRow("Axial Factor ltd to 1.50", Stg, "&delta;", deltaAxialFa, " ", "On least load >> 40.2.2 IS 456")

         Call WriteHtmlRow("Factored tc", "=" & SSnVcb.value & "*" & deltaAxialFa, "&tau;c", Math.Round(SSnVcb.value * deltaAxialFa, 3), " ", " ")
      End If

      SSnVcb.value = Math.Round(SSnVcb.value * deltaAxialFa, 3)

      Dim Vcx, Vcy As Force
      ' The concrete shear capacity is tau_c times the width times the effective depth, where the
      ' effective depth is the depth minus cover minus half a bar diameter. Vcy below swaps the
      ' roles of Dx and Dz.
      Vcx.value = Math.Round(SSnVcb.value * DimLf.value * (DimTLf.value - oRCD.dc.value - oRCD.bDia.value / 2), 0)
      If WriteToFile = True Then
         Stg = "= " & SSnVcb.value & "*" & DimLf.value & "*(" & DimTLf.value & "-" & oRCD.dc.value & "-" & oRCD.bDia.value & "/ 2)"
         Call WriteHtmlRow("Shear Strength >> XX", Stg, "Vcx", Vcx.value, " ", "40.2.2 IS 456")
         Stg = "= " & SSnVcb.value & "*" & DimTLf.value & "*(" & DimLf.value & "-" & oRCD.dc.value & "-" & oRCD.bDia.value & "/ 2)"
      End If
      Vcy.value = Math.Round(SSnVcb.value * DimTLf.value * (DimLf.value - oRCD.dc.value - oRCD.bDia.value / 2), 0)
      If WriteToFile = True Then Call WriteHtmlRow("Shear Strength >> YY", Stg, "Vcy", Vcy.value, " ", "40.2.2 IS 456")

      ' ----------------------------------------------------
      ' Section dims of the 4 framing beams
      ' ----------------------------------------------------
      For lk = 0 To 3
         ' The integer offset walks four Direction values for the report only. b1, D1 and
         ' SteelPctA are overwritten, so they are fetched again before use below.
         FramingBeamData(Joint.A, CType(lk + 3, Direction), b1, D1, SteelPctA, CLR)

         If WriteToFile = True Then
            Call WriteHtmlHeader1Row("Framing beam Jt:" & CLR(0) & ">" & CLR(1), "blue")
            Call WriteHtmlRow("Breadth", "", "b", b1.value, "mm", "")
            Call WriteHtmlRow("Depth", "", "d", D1.value, "mm", "")
            Call WriteHtmlRow("Steel % ", "", "&rho;", SteelPctA.value, "%", "")
         End If

      Next

      Dim BMa, BMP As Moment
      Dim SwayShearX, SwayShearY As Force

      ' The moment capacities of the beams at both joints give the sway shear over the storey
      ' height for each axis.
      FramingBeamData(Joint.A, Direction.Left, b1, D1, SteelPctA, CLR)
      FramingBeamData(Joint.B, Direction.Right, b2, D2, SteelPctB, CLR)
      Call MomentCapacitiesAjoiningBeams(fck, gc, fy, gs, Es, b1, b2, D1, D2, SteelPctA, SteelPctB, BMa, BMP, WriteToFile)
      Call sqColShearForceDesign(SwayShearX, BMa, BMP, LultBF, WriteToFile)

      FramingBeamData(Joint.A, Direction.Front, b1, D1, SteelPctA, CLR)
      FramingBeamData(Joint.B, Direction.Back, b2, D2, SteelPctB, CLR)
      Call MomentCapacitiesAjoiningBeams(fck, gc, fy, gs, Es, b1, b2, D1, D2, SteelPctA, SteelPctB, BMa, BMP, WriteToFile)
      Call sqColShearForceDesign(SwayShearY, BMa, BMP, LultBF, WriteToFile)

      Dim DesignShearX, DesignShearY As Force
      ' Each direction is designed for whichever is larger, the analysis shear or the sway shear.
      DesignShearX = IIf((VuX.value > SwayShearX.value), VuX, SwayShearX)
      If WriteToFile = True Then Call WriteHtmlRow("Design SF >> XX", "= If(" & VuX.value & ">" & SwayShearX.value & "," & VuX.value & "," & SwayShearX.value & ")", "Vx", DesignShearX.value, "N", " 7.3.4; IS 13920: 1993")

      DesignShearY = IIf((VuY.value > SwayShearY.value), VuY, SwayShearY)
      If WriteToFile = True Then Call WriteHtmlRow("Design SF >> YY", "= If(" & VuY.value & ">" & SwayShearY.value & "," & VuY.value & "," & SwayShearY.value & ")", "Vy", DesignShearY.value, "N", " 7.3.4; IS 13920: 1993")

      Dim BalanceShear As Force
      BalanceShear.value = DesignShearX.value - Vcx.value

      If WriteToFile = True Then
         Call WriteHtmlHeader1Row("Shear Along XX Dir", "blue")
         Call WriteHtmlRow("Balance Shear Strength >> XX", "=" & DesignShearX.value & "-" & Vcx.value, "Vs", Format(BalanceShear.value, "###,000"), "N", "Vsx=Vx-Vcx")
      End If

      Dim A5best As Integer
      A5best = 2

      Dim EffDepth As Length
      ' The offset to the bar centre is the cover minus half the tie diameter. It is reused for
      ' both effective depths and the rebar layout.
      ossv.value = dc.value - soMarea.value / 2
      EffDepth.value = DimTLf.value - ossv.value

      Dim TiesTable As Object(,)
      TiesTable = oRCD.SteelTies
      ' Only the first column of the copied ties table is kept. A second column is added only when
      ' YY shear reinforcement is needed.
      ReDim Preserve TiesTable(3, 0)

      Dim SpacingX, SpacingY As Length
      ' Shear reinforcement is designed only when the concrete falls short. Otherwise SpacingX
      ' keeps its default of zero.
      If BalanceShear.value > 0 Then DesignShearReinforcement(oRCD, "Mid >> XX", BalanceShear, tSteelTies, fys, EffDepth, soMarea, SpacingX, minSv, A5best, False, WriteToFile)

      BalanceShear.value = DesignShearY.value - Vcy.value
      If WriteToFile = True Then
         Call WriteHtmlHeader1Row("Shear Along YY Dir", "blue")
         Call WriteHtmlRow("Balance Shear Strength >> YY", "=" & DesignShearY.value & "-" & Vcy.value, "Vs", Format(BalanceShear.value, "###,000"), "N", "Vsy=Vy-Vcy")
      End If

      EffDepth.value = DimLf.value - ossv.value
      If BalanceShear.value > 0 Then
         ReDim Preserve TiesTable(3, UBound(TiesTable, 2) + 1)
         DesignShearReinforcement(oRCD, "Mid >> ZZ", BalanceShear, tSteelTies, fys, EffDepth, soMarea, SpacingY, minSv, A5best, False, WriteToFile)
      End If

      ' The smaller positive spacing is adopted. A zero spacing means no shear steel was needed in
      ' that direction, so the other is used.
      If SpacingX.value > 0 AndAlso (SpacingY.value <= 0 OrElse SpacingX.value < SpacingY.value) Then Sv = SpacingX Else Sv = SpacingY

      Dim hoopSpacing As Length
      ' The hoop spacing limit is based on the smaller section side.
      hoopSpacing = sqColHoopSpacingMax(oRCD, IIf((DimTLf.value < DimLf.value), DimTLf, DimLf), WriteToFile)

      ' Mid-height ties use the shear spacing only if it is positive and tighter than the hoop
      ' limit. Otherwise the hoop limit is used.
      Stg = soMarea.value & "&Phi;" & "@" & IIf((Sv.value > 0 AndAlso Sv.value < hoopSpacing.value), Sv.value, hoopSpacing.value) & "mm C/C"
      If WriteToFile = True Then Call WriteHtmlRow("Mid height ties", Stg, "", " ", "", "")

      ' Confining reinforcement at the column ends
      Dim CritFlag1, CritFlag2 As Boolean
      Dim ExtraLength, ConfHoopSpacing, LO As Length
      CritFlag1 = False
      CritFlag2 = False
      ConfHoopSpacing = hoopSpacing
      ' The confinement spacing starts from the mid-height limit and is further bounded using the
      ' storey height and smaller side.
      ConfHoopSpacing = sqColSplConfReinfMaxHoopSpacing(oRCD, ConfHoopSpacing, LultBF, IIf((DimTLf.value < DimLf.value), DimTLf, DimLf), WriteToFile)

      ' The critical length Lo at the column ends uses the XX clear height and the smaller side,
      ' and it also sets the two flags and ExtraLength.
      LO = sqColCriticalLength(oRCD, TempUnsuppLength, IIf((DimTLf.value < DimLf.value), DimTLf, DimLf), CritFlag1, ExtraLength, CritFlag2, WriteToFile)

      Dim CoreArea As Area
      ' The confined core is the section less cover and tie diameter on each face. For example,
      ' 300x450 with cover 40 and 8 mm ties gives 204*354 = 72216.
      CoreArea.value = (DimTLf.value - 2 * dc.value - 2 * soMarea.value) * (DimLf.value - 2 * dc.value - 2 * soMarea.value)
      If WriteToFile = True Then
         Stg = "=(" & DimTLf.value & "-2*" & dc.value & "-2*" & soMarea.value & ")*(" & DimLf.value & "-2*" & dc.value & "-2*" & soMarea.value & ")"
         Call WriteHtmlRow("", Stg, "Ak", CoreArea.value, "mm^2", "")
      End If

      Dim HalfDim As Length
      HalfDim.value = DimTLf.value / 2
      ' The net concrete area is recomputed from the final ele for the confinement formula.
      AsIS.value = Math.Round((1.0# - ele.value / 100.0#) * DimTLf.value * DimLf.value, 0)

      Dim ConfSteelArea As Area
      ConfSteelArea = sqColSplConfReinfRectangular(ConfHoopSpacing, AsIS, CoreArea, fck, fy, HalfDim, WriteToFile)
      ' Atan(1) is pi/4, so the left side is the area of one tie bar, compared with the confining
      ' steel area required per leg.
      IhaveGotSteel = IIf((Math.Atan(1) * soMarea.value ^ 2 >= ConfSteelArea.value), soMarea.value & " mm adequate", "needs next higer bar dia")
      If WriteToFile = True Then Call WriteHtmlRow("Adequacy", IhaveGotSteel, "Check", "OK", " ", "")

      ' The hoop description combines the tie diameter, the leg count held in A5best, the
      ' confinement spacing and the critical length.
      ConfiningHoops = soMarea.value & "&Phi;-" & A5best & " leg@" & ConfHoopSpacing.value & "mm c/c on Lo=" & LO.value

      ' RebarSetNumbers fills ReBars from the final percentage and the bar geometry.
      Call RebarSetNumbers(ele, DimLf, DimTLf, ossv, minSp, bDia, ReBars, Ast, Stg, WriteToFile)

      If WriteToFile = True Then
         ' The section drawing receives IIsAdequate only when reporting, and False otherwise.
         Call ColumnSectionWithTies("Column TIES", 400, 250, DimLf, DimTLf, dc, bDia, minSp, ReBars, RebarCoords, RebarFaceID, IIsAdequate)
      Else
         Call ColumnSectionWithTies("Column TIES", 400, 250, DimLf, DimTLf, dc, bDia, minSp, ReBars, RebarCoords, RebarFaceID, False)
      End If

DesignEnd:
      ' A failure jump leaves ConfiningHoops as it came in. If it was still empty, it is marked
      ' "FAIL" so the caller can tell.
      If ConfiningHoops = "" Then ConfiningHoops = "FAIL"

      If WriteToFile = True Then
         ' The HTML table and document are closed here on both the success and the failure path.
         WriteLine("</TABLE>")
         WriteLine("</BODY>")
         WriteLine("</HTML>")
         Call CloseHTMLFile()
      End If

   End Sub

End Class
