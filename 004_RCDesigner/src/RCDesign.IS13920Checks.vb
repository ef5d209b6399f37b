Imports RCDesigner.OtherUnitsAndConversions
Imports System
Imports System.Math

Imports AdvanceMath.AdvanceMath2DS
Imports AdvanceMath.Geometry2DUS
Imports AdvanceMath.Geometry3DUS
Imports AdvanceMath.DoubleX
Imports AEC.MathLib

Imports AEC.UnitSystems

Imports CodeFiles = RCDesigner.DocsAndCodeFIle.CodeFiles 

Partial Public Class RCDesign


#Region " Generic "

    ''' <summary>
    ''' Lengths are in mm, forces in N and moments in Nmm. WriteToFile only adds report rows and
    ''' does not change the returned PASS or FAIL.
    ''' </summary>
    Public Overloads Shared Function BiaxialCheck(ByVal fck As Stress, _
    ByVal Dx As Length, _
    ByVal Dz As Length, _
    ByVal eMin As Length, _
    ByVal Puz As Force, _
    ByVal PuMax As Force, _
    ByVal Moz As Double, _
    ByVal Mox As Double, _
    ByVal SwappedArray() As Double, _
    ByVal WriteToFile As Boolean) As String
        ' Retunrs Pass / Fail

        ' Axial Load Ratio
        '    Pu / Puz

        ' Biaxial Coefficient Alpha n
        '      If(Puz2 < 0.2, 1, If(Puz2 > 0.8, 2, (1 + (Puz2 - 0.2) / (0.8 - 0.2) * (2 - 1))))

        ' Finally Biaxial Check
        '     Mux1 = beta * fck * B2 * D * D^2
        '     Muy1 = beta * fck * D2 * B * B^2
        '     Biaxial Value

        Dim MuPu_Fck_B_D As Double = Round(PuMax.value / (fck.value * Dz.value * Dx.value), 2)
        Dim bAxialRatio As String
        If WriteToFile Then
            bAxialRatio = "=" & PuMax.value & "/ (" & fck.value & "*" & Dz.value & "*" & Dx.value & ")"
            WriteHtmlRow("Pu/fck*b*d", bAxialRatio, "", MuPu_Fck_B_D, "", "Pu/fck*b*d")
        End If

        Dim AxialLoadRatio As Double = Round(PuMax.value / Puz.value, 2)
        If WriteToFile Then
            bAxialRatio = "=" & PuMax.value & "/" & Puz.value
            WriteHtmlRow("Biaxial Coefficient", bAxialRatio, "&alpha;x", AxialLoadRatio, "", "Pu/Puz")
        End If

        ' Alpha n is 1.0 below a ratio of 0.2 and 2.0 above 0.8, with a straight line between. For
        ' example, Pu/Puz = 0.5 gives 1 + 0.3 / 0.6 = 1.5.
        Dim PuRatio_Alpha As Double = Round(IIf(AxialLoadRatio < 0.2, 1.0, IIf(AxialLoadRatio > 0.8, 2, 1.0 + (AxialLoadRatio - 0.2) / (0.8 - 0.2) * (2.0 - 1.0))), 2)
        If WriteToFile Then
            bAxialRatio = "=If(" & AxialLoadRatio & "< 0.2, 1.0, If(" & AxialLoadRatio & "> 0.8, 2, (1.0 + (" & AxialLoadRatio & "- 0.2) / (0.8 - 0.2) * (2.0 - 1.0))))"
            WriteHtmlRow("Biaxial Coefficient", bAxialRatio, "&alpha;n", PuRatio_Alpha, "", "39.6 IS 456-2000")
        End If


        Dim Mux As Moment
        ' The design moment is never below Pu * eMin. For example, Pu = 1,000,000 N and eMin = 20
        ' mm raise any smaller moment to 20,000,000 Nmm.
        Mux.value = Round(IIf(Moz > PuMax.value * eMin.value, Moz, PuMax.value * eMin.value), 0)
        If WriteToFile Then
            bAxialRatio = "=If(" & Moz & ">" & PuMax.value & "*" & eMin.value & "," & Moz & "," & PuMax.value & "*" & eMin.value & ")"
            WriteHtmlRow("Design Moment", bAxialRatio, "Mux", Format(Mux.value, "###,000"), "Nmm", " ")
        End If
        Dim Muy As Moment
        Muy.value = Round(IIf(Mox > PuMax.value * eMin.value, Mox, PuMax.value * eMin.value), 0)
        If WriteToFile Then
            bAxialRatio = "=If(" & Mox & ">" & PuMax.value & "*" & eMin.value & "," & Mox & "," & PuMax.value & "*" & eMin.value & ")"
            WriteHtmlRow("Design Moment", bAxialRatio, "Muy", Format(Muy.value, "###,000"), "Nmm", " ")
        End If

        ' The Pu/fck*b*d ratio is the lookup key into SwappedArray, and the result is read as
        ' Mux/fck*b*d^2. The array must already be swapped, with x and y exchanged by
        ' SwapArrayOrdinatesXY.
        Dim MuxInter As Double = Round(InterpolatedValue(SwappedArray, MuPu_Fck_B_D), 2)
        ' SwappedArray should have been calculated before and is fixed at this stage. it remains constant
        If WriteToFile Then
            WriteHtmlRow("Mux/fck*b*d^2", "", "", MuxInter, "", "Interpolated value")
        End If

        Dim Mux1 As Moment
        Mux1.value = Round(MuxInter * fck.value * Dz.value * Dx.value ^ 2, 0)
        If WriteToFile Then
            bAxialRatio = "=" & MuxInter & "*" & fck.value & "*" & Dz.value & "*" & Dx.value & "^ 2"
            WriteHtmlRow("Uniaxial Moment Capacity", bAxialRatio, "Mux1", Format(Mux1.value, "###,000"), "Nmm", " ")
        End If
        Dim Muy1 As Moment
        Muy1.value = Round(MuxInter * fck.value * Dz.value ^ 2 * Dx.value, 0)
        If WriteToFile Then
            bAxialRatio = "=" & MuxInter & "*" & fck.value & "*" & Dx.value & "*" & Dz.value & "^ 2"
            WriteHtmlRow("Uniaxial Moment Capacity", bAxialRatio, "Muy1", Format(Muy1.value, "###,000"), "Nmm", " ")
        End If

        ' With n = 1.5 and both moment ratios at 0.5, the sum is 0.354 + 0.354 = 0.707, which
        ' passes.
        Dim Biaxial As Double = Round((Muy.value / Muy1.value) ^ PuRatio_Alpha + (Mux.value / Mux1.value) ^ PuRatio_Alpha, 3)
        If WriteToFile Then
            bAxialRatio = "=(" & Muy.value & "/" & Muy1.value & ") ^" & PuRatio_Alpha & "+ (" & Mux.value & "/" & Mux1.value & ") ^" & PuRatio_Alpha
            WriteHtmlRow("Biaxial Factor", bAxialRatio, "", Biaxial, "", "(Mux / Mux1) ^ n + (Muy / Muy1) ^ n")
        End If
        ' A value of exactly 1.0 still passes.
        Dim sReturn As String = IIf(Biaxial <= 1, "PASS", "FAIL")
        If WriteToFile Then
            WriteHtmlRow("Biaxial Bending Check", "", "", sReturn, "", "Since < 1.0 As per 39.6 IS 456")
        End If
        Return sReturn
    End Function
    Public Overloads Shared Sub SwapArrayOrdinatesXY(ByVal UnSwapAr() As Double, ByRef SwapAr() As Double)
        ' To swap x & y component of SF / BM Diagram
        ReDim SwapAr(UBound(UnSwapAr))
        Dim i As Integer
        ' UnSwapAr must hold an even count of interleaved x,y values, or i + 1 runs past the end.
        ' An empty array gives an empty SwapAr and the loop does not run.
        For i = 0 To UBound(UnSwapAr) Step 2
            SwapAr(i) = UnSwapAr(i + 1)
            SwapAr(i + 1) = UnSwapAr(i)
        Next i
    End Sub
    Public Shared Sub sqZones()
        Dim TypeZone(2) As String
        TypeZone(0) = "III"
        TypeZone(0) = "IV"
        TypeZone(0) = "V"
    End Sub
#End Region

#Region " IS: 13920:1993 Cl. No. 6.0 "
    Public Shared Function sqBeamMaxAxialStressCheck(ByVal fc As Stress, ByVal fck As Stress) As Boolean
        ' Cl No 6.2.1 page 3
        ' fc < 0.1 fck
        ' i.e Pu < 0.1 * fck * Ac
        Dim sReturn As Boolean = False
        If fc.value < 0.1 * fck.value Then sReturn = True
        Return sReturn
    End Function
    Public Shared Function sqMaxfy(ByVal fyMax As Stress, ByVal Elongation As Percentage) As Boolean
        ' fy to be less than 415
        ' OR fy to be more than 415
        ' But then 
        ' % Elongation > 14.5%
        ' >> True / False
        Dim bReturn As Boolean
        ' An fy of exactly 415 passes without the elongation check. Above 415, elongation must
        ' strictly exceed 14.5 %.
        bReturn = fyMax.value <= 415
        If bReturn Then Return True
        bReturn = Elongation.value > 14.5
        If bReturn Then Return True
        Return False
    End Function
    Public Shared Function sqMinfck(ByRef fckMin As Stress, ByVal sStorys As Integer) As Boolean
        ' CL No: 6.1.1
        ' If Storys > 3 fck >= 20
        If sStorys > 3 And fckMin.value < 20 Then Return False
        Return True
    End Function
    ''' <summary>
    ''' HoopHook is increased, not set, so the caller passes in the straight length. An 8 mm bar
    ''' adds 80 mm, while a 6 mm bar adds the 75 mm minimum.
    ''' </summary>
    Public Shared Sub sqBeamColHoopHookValue(ByRef HoopHook As Length, ByVal barDia As Length)
        ' Hook has to be the larger value of 10 times barDia or 75 mm
        ' Add the hook length to HoopHook
        HoopHook.value = IIf(10 * barDia.value < 75, HoopHook.value + 75, HoopHook.value + 10 * barDia.value)
    End Sub
    Public Shared Function sqBeamWidthDepthRatio(ByVal width As Length, ByVal depth As Length) As String
        ' width by depth to be more than 0.3
        Dim dRatio As Double = width.value / depth.value
        ' A ratio of exactly 0.3 does not pass.
        Return IIf(dRatio > 0.3, "PASS", "Width-to-depth ratio needs review")
    End Function
    Public Shared Function sqBeamMinWidth(ByRef width As Length) As Boolean
        ' width >= 200
        If width.value < 200 Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Depth is clipped in place. For example, a 4000 mm clear span caps the depth at 1000 mm.
    ''' </summary>
    Public Shared Sub sqBeamMaxDepth(ByRef depth As Length, ByVal clearSpan As Length)
        ' depth <= ClearSpan / 4
        depth.value = IIf(depth.value > clearSpan.value / 4, clearSpan.value / 4, depth.value)
    End Sub
    Public Shared Function sqBeamMinFaceTensionMinSteelRatio(ByRef RC As RCDesignProperties, ByVal fck As Stress, ByVal fy As Stress, ByVal WriteToFile As Boolean) As Percentage
        Dim pMin As Percentage
        Dim CodeRefNumber As String = Nothing

        ' With fck = 25 and fy = 415, this gives 0.24 * 100 * 5 / 415 = 0.289 %.
        pMin.value = Round((0.24 * 100 * Math.Sqrt(fck.value) / fy.value), 3)
        Dim sForm As String = "=0.24*100*sqrt(" & fck.value.ToString & ")/" & fy.value.ToString
        If WriteToFile Then
            WriteHtmlRow("Face tension Min steel", sForm, "pmin", pMin.value, "%", GetCodeRef(RC, CodeRefNumber, "Min TensionSteel"))
        End If
        Return pMin
    End Function
    Public Shared Function sqBeamMaxFaceTensionMinSteelRatio(ByRef RC As RCDesignProperties, ByRef pmax As Percentage, ByVal WriteToFile As Boolean)
        Dim CodeRefNumber As String = Nothing

        ' pmax is clamped to 2.5 % in the caller's variable and also returned.
        pmax.value = IIf(pmax.value > 2.5, 2.5, pmax.value)
        If WriteToFile Then
            WriteHtmlRow("Face tension Max steel", "Min(2.5," & pmax.value.ToString & ")", "pmax", pmax.value, "%", GetCodeRef(RC, CodeRefNumber, "Max Ten&Com Steel"))
        End If
        Return pmax
    End Function
    Public Shared Function sqBeamCompressionTensionSteelRatio(ByRef RC As RCDesignProperties, ByRef pc As Percentage, ByVal pt As Percentage, ByVal WriteToFile As Boolean) As Percentage
        ' The result is the larger of pc and pt / 2. For example, pt = 1.0 % with pc = 0.4 % gives
        ' 0.5 %.
        pt.value = IIf(pc.value < pt.value / 2, pt.value / 2, pc.value)
        Dim name As String = "Min of 50% of pt"
        Dim CodeRefNumber As String = Nothing
        Dim pCMin As Percentage
        pCMin.value = pt.value
        If WriteToFile Then
            WriteHtmlRow("Compr/Tension Steel %", name, "pcMin", pt.value, "%", GetCodeRef(RC, CodeRefNumber, "SteelRatio"))
        End If
        Return pCMin
    End Function
    Public Shared Function sqBeamMinMaxSteelRatio(ByRef RC As RCDesignProperties, ByRef pmin As Percentage, ByVal pmax As Percentage, ByVal writeToFile As Boolean) As Percentage
        ' pmin is raised in the caller's variable to at least a quarter of pmax. For example, pmax
        ' = 2.0 % lifts pmin to 0.5 %.
        pmin.value = IIf(pmin.value < pmax.value / 4, pmax.value / 4, pmin.value)
        Dim CodeRefNumber As String = Nothing
        If writeToFile Then
            WriteHtmlRow("Compr/Tension Steel %", "", "pcMin", pmin.value, "%", GetCodeRef(RC, CodeRefNumber, "-ve SteelRatio"))
        End If
        Return Nothing

    End Function


    Public Shared Function sqBeamLDBothFacesExternalJoint(ByRef RC As RCDesignProperties, ByVal LdMin As Length, ByVal barDia As Length, ByVal IsExtJoint As Boolean, ByVal writeToFile As Boolean) As Length
        ' Min Ld = 40* BarDia >> Taken care of in the table chart
        ' Ld is to be projected 10 times the barDia from face of column >>
        Dim Ld As Length
        Dim CodeRefNumber As String = Nothing
        ' An external joint adds 10 bar diameters. For example, LdMin = 800 with a 16 mm bar gives
        ' 960 mm.
        Ld.value = IIf(IsExtJoint, LdMin.value + 10 * barDia.value, LdMin.value)
        sqBeamLDBothFacesExternalJoint = Ld
        If writeToFile Then
            WriteHtmlRow("Ld", "for bar dia" & barDia.value, "Ld", Ld.value, "%", GetCodeRef(RC, CodeRefNumber, "LD"))
        End If
    End Function
    Public Shared Sub sqBeamLappingChainage(ByRef RC As RCDesignProperties, ByRef lapStChain1 As Length, ByRef lapStChain2 As Length, ByVal Ld As Length, ByVal eDepth As Length, ByVal writeToFile As Boolean)
        ' Lap Start and End should be at a distance of 2 * depth from face of column
        ' Lap Start -> CrSec Ld from face of column >> (2 * depth)
        ' Lap End -> 2 * Ld
        lapStChain1.value = 2 * eDepth.value
        ' The lap runs from 2d out to 2d + Ld from the column face. For example, d = 450 and Ld =
        ' 800 give 900 to 1700 mm.
        lapStChain2.value = 2 * eDepth.value + Ld.value
        Dim CodeRefNumber As String = Nothing


        If writeToFile Then
            WriteHtmlRow("Lapping Chainage", "less than 50% bars", "Start", lapStChain1.value, "mm", GetCodeRef(RC, CodeRefNumber, "HoopSpacing"))
            WriteHtmlRow("Lapping Chainage", "less than 50% bars", "End", lapStChain2.value, "mm", GetCodeRef(RC, CodeRefNumber, "HoopSpacing"))
        End If
    End Sub
    Public Shared Sub sqBeamHoopDiaMin(ByRef RC As RCDesignProperties, ByRef HoopDia As Length, ByVal ClearSpan As Length, ByVal writeToFile As Boolean)
        ' Min Hoop Dia is 6 mm
        ' Min dia of hoop = 8 mmphi if clearspan >5000mm
        Dim ClearSpan5000 As Length : ClearSpan5000.value = 5000
        Dim CodeRefNumber As String = Nothing

        ' A clear span of exactly 5000 mm still takes the 6 mm minimum.
        HoopDia.value = IIf(ClearSpan.value > ClearSpan5000.value, 8, 6)
        If writeToFile Then
            WriteHtmlRow("Min Hoop Dia", "Limiting Clear Span 5000 mm", "Min Dia", HoopDia.value, "mm", GetCodeRef(RC, CodeRefNumber, "HoopDia"))
        End If
    End Sub
    ''' <summary>
    ''' Spacing is clipped to 150 mm in the caller's variable.
    ''' </summary>
    Public Shared Sub sqBeamColHoopSpacingLapJoint(ByRef RC As RCDesignProperties, ByRef hoopSpacing As Length, ByVal writeToFile As Boolean)
        ' maximum spacing of hoop at lap 
        ' Max at lap is 150mm
        hoopSpacing.value = IIf(hoopSpacing.value > 150, 150, hoopSpacing.value)
        Dim CodeRefNumber As String = Nothing

        If writeToFile Then
            WriteHtmlRow("Hoop spacing at Laps", "Limiting to 150 mm", "Min Dia", hoopSpacing.value, "mm", GetCodeRef(RC, CodeRefNumber, "HoopSpacing"))
        End If
    End Sub
    ''' <summary>
    ''' Left sway subtracts the hinge shear at A and adds it at B, and right sway does the reverse.
    ''' For example, VaDL = 100,000 N, hinge moments summing to 200,000,000 Nmm and L = 5000 mm give
    ''' 1.4 * 200e6 / 5000 = 56,000 N, so Vu1a = 44,000 N.
    ''' </summary>
    Public Shared Sub sqBeamDesignShearForce(ByVal Lab As Length, ByVal MuAs As Moment, ByVal MuAh As Moment, ByVal MuBs As Moment, ByVal MuBh As Moment, ByVal VaDL As Force, ByVal VbDL As Force, ByRef Vua As Force, ByRef Vub As Force, ByVal WrireToFile As Boolean)
        ' Vu = Max(Vu1, Vu2)
        ' Vu1 = Va +/- (1.4 * (MuAs + MuBh) / L)
        ' Vu2 = Vb +/- (1.4 * (MuAh + MuBs) / L)
        ' Vua -> Shear at A for left movement
        ' Vub -> Shear at b for right movement

        'Left Movement
        Dim Vu1a As Double = VaDL.value - 1.4 * (MuAs.value + MuBh.value) / Lab.value
        Dim Vu1b As Double = VbDL.value + 1.4 * (MuAs.value + MuBh.value) / Lab.value
        'RightMomVement
        Dim Vu2a As Double = VaDL.value + 1.4 * (MuAh.value + MuBs.value) / Lab.value
        Dim Vu2b As Double = VbDL.value - 1.4 * (MuAh.value + MuBs.value) / Lab.value
        ' The larger magnitude is kept with its sign, and on a tie the right-sway value is taken.
        Vua.value = IIf(Abs(Vu1a) > Abs(Vu2a), Vu1a, Vu2a)
        Vub.value = IIf(Abs(Vu1b) > Abs(Vu2b), Vu1b, Vu2b)

    End Sub

    ''' <summary>
    ''' Spacing is the smaller of d / 4 and 8 times the smallest main bar, but not below 100 mm. For
    ''' example, d = 450 and a 12 mm bar give Min(112.5, 96) = 96, which is raised to 100.
    ''' </summary>
    Public Shared Sub sqBeamHoopSpacingCriticalSection(ByRef RC As RCDesignProperties, ByRef hsp As Length, ByVal eDepth As Length, ByVal MinMainBarDia As Length, ByVal writeToFile As Boolean)
        ' Max spacing of hoop at critical section within twice the effective depth from the face of support
        ' Design spacing  Maximum hoop spacing = min (d / (4phi), minlengthhoop)
        ' Min lenghth hoop = 8 * MainBar phi for beams
        hsp.value = Math.Max(Math.Min(eDepth.value / 4, 8 * MinMainBarDia.value), 100)
        Dim CodeRefNumber As String = Nothing

        If writeToFile Then
            WriteHtmlRow("Hoop spacing at Joints", "=Max(Min(" & (MinMainBarDia.value).ToString & "/ 4, 8 * &Phi;), 100)", "Sv", hsp.value.ToString, "mm", "IS 13920 > 6.3.4")
            WriteHtmlRow("Critical Length", "From joint face = 2*" & eDepth.value.ToString, "Sv", (2 * eDepth.value.ToString), "mm", GetCodeRef(RC, CodeRefNumber, "Hoop CriticalLength"))
            WriteHtmlRow("First Hoop Location", "From joint face not more than", "Sv", 50, "mm", "IS 13920 > 6.3.4")
        End If
    End Sub
    ''' <summary>
    ''' For example, a design spacing of 300 with d = 450 gives 225 mm.
    ''' </summary>
    Public Shared Sub sqBeamHoopSpacingNonCriticalSection(ByRef RC As RCDesignProperties, ByRef hsp As Length, ByVal DesignSpacing As Length, ByVal eDepth As Length, ByVal writeToFile As Boolean)
        ' Hoops should be placed at a spacing of not more than d/2
        hsp.value = Math.Min(DesignSpacing.value, eDepth.value / 2)
        Dim CodeRefNumber As String = Nothing
        If writeToFile Then
            Dim name As String = "Non-Critical Hoop Spacing"
            WriteHtmlRow(name, "=Min(" & DesignSpacing.value.ToString & "," & eDepth.value.ToString & "/ 2)", "Sv", hsp.value, "mm", GetCodeRef(RC, CodeRefNumber, "Hoop CriticalLength"))
        End If
    End Sub
#End Region

#Region " IS: 13920:1993 Cl. No. 7.0 "

    ''' <summary>
    ''' A factored stress of exactly 0.1 fck returns False.
    ''' </summary>
    Public Shared Function sqColsApplicability(ByVal fck As Stress, ByVal fckFactored As Stress) As Boolean
        ' Cl no 7.1.1
        ' This special detailing is valid for 
        ' fck > 0.1 fck
        If fckFactored.value > 0.1 * fck.value Then Return True
        Return False
    End Function
    ''' <summary>
    ''' A length of exactly 4000 mm is not checked against the 300 mm minimum.
    ''' </summary>
    Public Shared Function sqColsMinDim(ByVal Lab As Length, ByVal leastDim As Length) As Boolean
        ' Min Dimension
        ' for Lab > 4m ShortCs(least Dim) > 300
        If Lab.value > 4000 And leastDim.value < 300 Then Return False
        Return True
    End Function
    ''' <summary>
    ''' The result is never below 0.4. Sections under the limit report 0.4, and the others report
    ''' their actual ratio.
    ''' </summary>
    Public Shared Function sqColsMinMaxDimRatio(ByVal largeDim As Length, ByVal leastDim As Length) As Double
        ' Cl no 7.1.2
        ' Least dimension to be at least 0.4 times the major dimension
        sqColsMinMaxDimRatio = IIf(largeDim.value * 0.4 > leastDim.value, 0.4, leastDim.value / largeDim.value)
    End Function
    Public Shared Function sqColShortCSDim(ByVal LeatsDim As Length, ByVal LargeDim As Length) As String
        ' Cl no 7.1.2
        ' Least dimension to major dimension ratio to be more than 0.4
        Dim DimRatio As Double = LeatsDim.value / LargeDim.value
        ' A ratio of exactly 0.4 fails here.
        Return IIf(DimRatio > 0.4, "PASS", "FAILS")
    End Function

#Region " Laps "
    ''' <summary>
    ''' The lap zone is centred at mid-height and extends Ld either side. For example, 3000 mm and
    ''' Ld = 600 give 900 to 2100 mm.
    ''' </summary>
    Public Shared Sub sqColLapLoc(ByRef LapLoc1 As Length, ByRef LapLoc2 As Length, ByVal Ld As Length, ByVal UnSupLen As Length)
        ' Cl no 7.2.1
        ' Lap of V bars should be within the central half of column
        ' Min 0 / 2 >> Max 0 / 2
        'Lap Length / 2
        '>> L / 2 , Max  L / 2 + Lo

        LapLoc1.value = UnSupLen.value / 2 - Ld.value
        LapLoc2.value = UnSupLen.value / 2 + Ld.value


    End Sub
    Public Shared Sub sqMinSteelArchProjection()
        ' Cl no 7.2.1
        ' In cirtain conditions (Beyond the scope of this logic) using min 12 mmdia if dia >

        ' Cl no 7.3.1.2
        ' Min 4 bars for rect Ics and 6 bars for h.sectn
        ' OK as per current detailing logic

        ' Cl no 7.4
        ' min tensile steel of reinforcing bar in a clomn shall be at least 0.8% of gross area of cs
        ' and should not exceed 4% in any cs. Preferably 2%
        Dim CsArea As Length
        Dim MinSteelRatio As Percentage
        MinSteelRatio.value = IIf(CsArea.value > 100, MinSteelRatio.value, 0)

    End Sub

#End Region

#Region " Columnn Detailing for ductility"


#Region " Cross Ties "
    ''' <summary>
    ''' A leg of exactly 300 mm does not need a cross tie.
    ''' </summary>
    Public Shared Function sqColCrossTieRequired(ByVal hoopLeg As Length) As Boolean
        ' Boolean describing the presence (True) or absense (False) of cross ties
        Dim sReturn As Boolean = False
        If hoopLeg.value > 300 Then sReturn = True
        Return sReturn
    End Function
#End Region

    Public Shared Function sqColHoopSpacingMax(ByRef oRCD As RCDesignProperties, ByVal leastDim As Length, ByVal WriteToFile As Boolean) As Length
        Dim ReturnLength As Length
        Dim CodeRefNumber As String = Nothing
        ' For example, a 300 mm least dimension gives a 150 mm limit.
        ReturnLength.value = leastDim.value / 2
        If WriteToFile Then
            WriteHtmlRow("Hoop Spacing", "Least column dimension /2", "SvLim", ReturnLength.value, "mm", GetCodeRef(oRCD, CodeRefNumber, "Max hoopspacing") & "from DDColumns")
        End If
        Return ReturnLength
    End Function
    ''' <summary>
    ''' For example, 150e6 + 120e6 Nmm over a storey of 3000 mm gives 1.4 * 270e6 / 3000 = 126,000
    ''' N.
    ''' </summary>
    Public Shared Sub sqColShearForceDesign(ByRef Vu As Force, ByVal MubL As Moment, ByVal MubRL As Moment, ByVal StoreyHeight As Length, ByVal WriteToFile As Boolean)
        '  7.3.4 IS 13920:1993
        ' Design shear force with plastic hinge
        ' Vup = 1.4 * (MubL + MubRL) / StoreyHeight
        Vu.value = Round(1.4 * (MubL.value + MubRL.value) / StoreyHeight.value, 0)
        If WriteToFile Then
            WriteHtmlRow("Factored SF by plastic hinge", "=1.4 * (" & MubL.value & "+" & MubRL.value & ") /" & StoreyHeight.value, "Vup", Format(Vu.value, "###,000"), "N", "7.3.4 IS 13920:1993")
        End If
    End Sub
    Public Shared Function sqColCriticalLength(ByRef oRCD As RCDesignProperties, ByVal ClearSpan As Length, ByVal LeastLatDim As Length, ByVal isColVaryingStiffness As Boolean, ByVal PointOfContracflecture As Length, ByVal isShearWallSupported As Boolean, ByVal WriteToFile As Boolean) As Length
        ' Cl 7.4.1 Pg 9
        ' Lo = Max(D, b, Max(clear height / 6, 450))
        Dim CriticalLo As Length
        Dim CodeRefNumber As String = Nothing
        ' Lo is the largest of the least lateral dimension, one sixth of the clear span and 450
        ' mm. For example, a span of 3000 mm and a least dimension of 400 mm give 500 mm.
        CriticalLo.value = Round(Max(New Double() {LeastLatDim.value, Round(1 / 6 * ClearSpan.value, 0), 450, 0}), 0)
        If WriteToFile Then
            WriteHtmlRow("Confining Hoops Critical Lo", "Max of D, B, 1/6 Span, 450 mm", "Lo", CriticalLo.value, "mm", GetCodeRef(oRCD, CodeRefNumber, "Critical length") & "from DDColumns")
        End If
        'Additional Condns
        If PointOfContracflecture.value < ClearSpan.value / 4 Or PointOfContracflecture.value > ClearSpan.value * 3 / 4 Then CriticalLo = ClearSpan
        ' Like the contraflexure check before it, this replaces Lo with the whole clear span. It
        ' does so after the report row is written.
        If isColVaryingStiffness Then CriticalLo = ClearSpan
        Return CriticalLo
    End Function
    Public Shared Function sqColSplConfReinfMaxHoopSpacing(ByRef oRCD As RCDesignProperties, ByRef hoopSpacing As Length, ByVal ClearHt As Length, ByVal leastDim As Length, ByVal WriteToFile As Boolean) As Length
        ' cl 7.4.7 Pg 10
        ' in addition to Lo 
        ' Less than least lat Dim / 4, 100 Limit to 75
        Dim CodeRefNumber As String = Nothing
        hoopSpacing.value = Math.Round(IIf(hoopSpacing.value > leastDim.value / 4, leastDim.value / 4, hoopSpacing.value), 0)
        hoopSpacing.value = Math.Round(IIf(hoopSpacing.value > 100, 100, hoopSpacing.value), 0)
        ' The order of these three limits matters: the 75 mm floor comes last, so it wins even
        ' when leastDim / 4 is smaller. For example, a least dimension of 250 gives 62.5, which
        ' rounds to 62 and is then raised to 75.
        hoopSpacing.value = Math.Round(IIf(hoopSpacing.value < 75, 75, hoopSpacing.value), 0)
        If WriteToFile Then
            WriteHtmlRow("Hoop Spacing", "Least of 100, D/4, B/4 Limit to 75 mm", "Sv", hoopSpacing.value, "mm", GetCodeRef(oRCD, CodeRefNumber, "Special hoops") & "from DDColumns")
        End If
        Return hoopSpacing
    End Function
#End Region

#Region " Column Footings "
    Public Shared Sub sqColFootingConfiningLength()
        ' 7.5 Confining Reinfortcement
        ' min must be 300 mm or 0.5 * width of footing
        Dim width As Length
        width.value = IIf(width.value < 300, width.value, width.value)
    End Sub

#End Region

#End Region


End Class
