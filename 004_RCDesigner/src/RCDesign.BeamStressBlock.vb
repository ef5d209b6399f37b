' Works out limit-state flexural design values for reinforced-concrete beams and draws the
' matching stress-block sketch. The values are neutral-axis depth limits, the stress-block factors
' k1 and k2, steel percentages, moments of resistance and the steel areas needed for a given
' moment. The calculations chain together: XuMax feeds KayOne, which feeds KayTwo, and their Xu,
' Xp and k1 (returned through ByRef arguments) feed ptLimit, EmmuSteel, EmmuConcrete and the
' moment and steel-area functions. So a caller may pass zeros for those and still get them filled
' in. When WriteToFile is True, several steps write a formula row through WriteHtmlRow, and some
' functions also show a MsgBox. StressblockBeam only draws onto an HTML canvas, using Xu, k2, de
' and dc produced by the calculations.
#Region "Imports"

Imports System.Math
Imports AEC.Reinforcement
Imports AEC.UnitSystems
Imports AEC.Combinatorics
#End Region

Partial Public Class RCDesign

    ''' <summary>
    ''' Draws the section outline, three bars, the compression stress block and the lever-arm
    ''' dimensions onto the canvas named by StressBlk. Every coordinate is StartPt plus a section
    ''' size times Ratio, so the section and the block share one scale.
    ''' </summary>
    Public Shared Sub StressblockBeam(StressBlk As String, DesignParams(,) As Object, Xu As Double, k2 As Double, b As Double, d As Double, de As Double, dc As Double, bDia As Double)
        Dim i As Integer
        Dim NoOfBars As Integer
        Dim StartPt(1) As Double
        Dim Pt(1) As Double
        Dim arrPln(), Pt1(1), Pt2(1) As Double
        Dim arrArrow(5) As Double
        Dim P1(1) As Double

        Dim CentrePt(1) As Double
        Dim Radius As Double
        Dim Depth As Double
        Dim startAngle As Double, endAngle As Double

        Dim CanvasHt As Double
        Dim CanvasWd As Double

        ' Since b*Ratio is at most 125 px, the section plus the 100 px gap and the 0.446*b*Ratio
        ' block end at about 321 px at most, inside the 400 px width.
        CanvasWd = 400
        CanvasHt = 250
        HTMLCanvas(StressBlk, CanvasWd, CanvasHt, "", "", "", "")


        Dim Ratio As Double
        Dim TxtDisp As Double

        ' The scale is set by the width b, or by the depth d when that gives a smaller Ratio. For
        ' example, b = 300 and d = 562.5 give Ratio 0.3556, so d is drawn 200 px.
        Ratio = Math.Min((CanvasHt * 0.5) / b, (CanvasHt * 0.8) / d)  'Ratio of canvas to section dims.

        ' The drawing origin sits 10% in from the left and top, at (40, 25) px, and TxtDisp
        ' becomes 7.5 px.
        StartPt(0) = CanvasWd * 0.1
        StartPt(1) = CanvasHt * 0.1

        TxtDisp = 0.03 * CanvasHt
        '=========================

        ReDim arrPln(7)
        ' These are the four corners of the outline, clockwise from top-left, as x,y pairs. Y
        ' grows downward, so depth is added to StartPt(1).
        arrPln(0) = StartPt(0)
        arrPln(1) = StartPt(1)
        arrPln(2) = StartPt(0) + b * Ratio
        arrPln(3) = StartPt(1)
        arrPln(4) = StartPt(0) + b * Ratio
        arrPln(5) = StartPt(1) + d * Ratio
        arrPln(6) = StartPt(0)
        arrPln(7) = StartPt(1) + d * Ratio
        HTMLPolyline2D(StressBlk, arrPln, True, 1, False, "blue", "blue")

        ' The width dimension sits 10 px above the top edge. The depth dimension below sits 10 px
        ' left of the outline and is rotated by 2*Atan(1), which is π/2 radians.
        Pt2(0) = arrPln(0)
        Pt2(1) = arrPln(1) - 10
        HTMLDimension(Pt2, StressBlk, CanvasHt, TxtDisp, b * Ratio, CStr(b), textPosition.posCentre, True, 0)

        Pt2(0) = arrPln(0) - 10
        Pt2(1) = arrPln(1)
        HTMLDimension(Pt2, StressBlk, CanvasHt, TxtDisp, d * Ratio, CStr(d), textPosition.posLeft, False, 2 * Atan(1))

        'Draw Main Bars..assume 3 main bars
        NoOfBars = 3
        ' Bars are spread evenly between the two cover lines: the first centre is dc in from the
        ' left face, and the spacing is (b - 2*dc)/(NoOfBars - 1). With b = 300, dc = 37.5 and
        ' Ratio 0.3556, the centres land at x = 53.3, 93.3 and 133.3 px, all at depth de.
        For i = 0 To NoOfBars - 1

            CentrePt(0) = StartPt(0) + dc * Ratio + ((b - (2 * dc)) / (NoOfBars - 1) * i * Ratio)
            CentrePt(1) = StartPt(1) + de * Ratio

            Radius = (bDia / 2) * Ratio
            startAngle = 0
            ' 4*Atan(1) is π, so each arc is a full circle of radius bDia/2 on the drawing scale.
            endAngle = 2 * 4 * Atan(1)
            HTMLArc(StressBlk, CentrePt, Radius, startAngle, endAngle, True, 1, True, "red")
        Next i

        'Draw Stress Block
        Depth = 100
        ' The stress block starts Depth = 100 px right of the section. Its top edge is
        ' 0.446*b*Ratio wide, so its width is scaled from b, and its straight vertical edge runs
        ' down to 0.43*Xu.
        ReDim arrPln(5)
        arrPln(0) = StartPt(0) + b * Ratio + Depth
        arrPln(1) = StartPt(1)
        arrPln(2) = arrPln(0) + 0.446 * b * Ratio

        arrPln(3) = StartPt(1)

        arrPln(4) = arrPln(2)
        arrPln(5) = StartPt(1) + 0.43 * Xu * Ratio
        HTMLPolyline2D(StressBlk, arrPln, False, 1, False, "blue", "blue")

        Pt2(0) = arrPln(0)
        Pt2(1) = arrPln(1) - 10
        HTMLDimension(Pt2, StressBlk, CanvasHt, TxtDisp, 0.446 * b * Ratio, "0.446*fck", textPosition.posRight, True, 0)

        Pt2(0) = arrPln(2) + 10
        Pt2(1) = arrPln(3)
        HTMLDimension(Pt2, StressBlk, CanvasHt, TxtDisp, 0.43 * Xu * Ratio, CStr(Round(0.43 * Xu, 0)), textPosition.posRight, False, 2 * Atan(1))

        ' This is the curved part of the block, a quadratic curve from the foot of the straight
        ' edge at 0.43*Xu to the left edge at depth Xu. Its control point is the chord midpoint
        ' pushed 15 px right and 10 px down. For Xu = 269.53 the two labels read 116 and 154,
        ' which add up to Xu.
        Pt1(0) = arrPln(4)
        Pt1(1) = arrPln(5)
        Pt2(0) = arrPln(0)
        Pt2(1) = StartPt(1) + Xu * Ratio
        Pt(0) = (Pt1(0) + Pt2(0)) / 2 + 15
        Pt(1) = (Pt1(1) + Pt2(1)) / 2 + 10
        HTMLQuadraticCurve(StressBlk, Pt1, Pt, Pt2)


        ' The 0.57*Xu dimension starts at the foot of the straight edge, 10 px to its right.
        P1(0) = Pt1(0) + 10
        P1(1) = Pt1(1)
        HTMLDimension(P1, StressBlk, CanvasHt, TxtDisp, 0.57 * Xu * Ratio, CStr(Round(0.57 * Xu, 0)), textPosition.posRight, False, 2 * Atan(1))

        'Top strain Dimension

        ReDim arrPln(3)
        ' This closes the block with its left edge from depth Xu back up to the top; Pt2 still
        ' holds the curve's end point here.
        arrPln(0) = Pt2(0)
        arrPln(1) = Pt2(1)
        arrPln(2) = StartPt(0) + b * Ratio + Depth
        arrPln(3) = StartPt(1)
        HTMLPolyline2D(StressBlk, arrPln, False, 1, False, "blue", "blue")

        ' The same left edge continues from Xu down to de, so the lever arm can be dimensioned
        ' along it.
        ReDim arrPln(3)
        arrPln(0) = StartPt(0) + b * Ratio + Depth
        arrPln(1) = StartPt(1) + Xu * Ratio
        arrPln(2) = arrPln(0)
        arrPln(3) = StartPt(1) + de * Ratio
        HTMLPolyline2D(StressBlk, arrPln, False, 1, False, "blue", "blue")


        ' The effective depth de is dimensioned from the top, 30 px inside the section's left
        ' face.
        Pt1(0) = StartPt(0) + 30
        Pt1(1) = StartPt(1)
        HTMLDimension(Pt1, StressBlk, CanvasHt, TxtDisp, de * Ratio, CStr(Round(de, 0)), textPosition.posRight, False, 2 * Atan(1))


        ' These are two stacked dimensions in the middle of the gap: k2*Xu from the top, then the
        ' lever arm de - k2*Xu below it. With de = 562.5, k2 = 0.416 and Xu = 269.53 they read 112
        ' and "LA: 450".
        Pt1(0) = StartPt(0) + b * Ratio + Depth / 2
        Pt1(1) = StartPt(1)
        HTMLDimension(Pt1, StressBlk, CanvasHt, TxtDisp, k2 * Xu * Ratio, CStr(Round(k2 * Xu, 0)), textPosition.posRight, False, 2 * Atan(1))

        Pt1(0) = StartPt(0) + b * Ratio + Depth / 2
        Pt1(1) = StartPt(1) + k2 * Xu * Ratio
        HTMLDimension(Pt1, StressBlk, CanvasHt, TxtDisp, (de - k2 * Xu) * Ratio, "LA: " & CStr(Round(de - k2 * Xu, 0)), textPosition.posRight, False, 2 * Atan(1))

        ' arrPln(0) still holds the block's left x from the last ReDim, so this arrow sits b*Ratio
        ' to the right of it at the steel level and points right. The next arrow, on the block's
        ' edge at depth k2*Xu, points left.
        Pt1(0) = arrPln(0) + b * Ratio
        Pt1(1) = StartPt(1) + de * Ratio
        AddArrow(Pt1, StressBlk, Direction.Right, b * Ratio, 2 * Atan(1), 0.05 * CanvasWd)

        Pt1(0) = StartPt(0) + b * Ratio + Depth
        Pt1(1) = StartPt(1) + k2 * Xu * Ratio
        AddArrow(Pt1, StressBlk, Direction.Left, b * Ratio, 6 * Atan(1), 0.05 * CanvasWd)

        ' This horizontal line at depth Xu runs from the canvas left edge (x = 0) to x =
        ' 2*b*Ratio, crossing the section.
        ReDim arrPln(3)
        arrPln(0) = 0
        arrPln(1) = StartPt(1) + Xu * Ratio
        arrPln(2) = 2 * b * Ratio
        arrPln(3) = StartPt(1) + Xu * Ratio
        HTMLPolyline2D(StressBlk, arrPln, True, 1, False, "blue", "blue")

    End Sub


    'For HTML
    Public Shared Function XuMax(ByVal fy As Double, ByVal gs As Double, ByVal Es As Double, ByVal d As Double)
        ' This is the neutral-axis limit from strain compatibility, with 0.0035 at the top and
        ' fy/(gs*Es) + 0.002 at the steel. With fy = 415, gs = 1.15 and Es = 200000 the steel
        ' strain is 0.0038043, so Xu = 0.4792*d, which is 269.53 for d = 562.5.
        Dim Es1 As Double
        Es1 = fy / gs / Es + 0.002
        XuMax = 0.0035 / (0.0035 + Es1) * d
    End Function

    'For HTML
    Public Shared Function KayOne(ByVal fy As Double, ByVal gs As Double, ByVal Es As Double, ByVal fck As Double, ByVal gc As Double, ByVal b As Double, ByVal d As Double, ByRef Xu As Double, ByRef Xp As Double)
        Dim X2 As Double, Emmu_cu_c As Double
        ' Xu is set to XuMax and Xp to 0.002/0.0035 of it, both passed back by reference. k1 is
        ' the block force (2/3/gc)*fck*b*(Xu - Xp/3) divided by fck*Xu*b. With gc = 1.5 and Xp/Xu
        ' = 0.5714 this gives 0.4444*0.8095 = 0.36, whatever fck, b and d are.
        Xu = XuMax(fy, gs, Es, d)
        Xp = Round(0.002 * Xu / 0.0035, 2)
        X2 = Xu - Xp

        Emmu_cu_c = Round(2 / 3 / gc * fck * Xu * b - 2 / 3 / gc * fck * (Xp) / 3 * b, 4)

        KayOne = Round(Emmu_cu_c / fck / (Xu) / b, 2)
    End Function


    'For HTML
    Public Shared Function KayTwo(ByVal fy As Double, ByVal gs As Double, ByVal Es As Double, _
                                  ByVal fck As Double, ByVal gc As Double, ByVal b As Double, _
                                  ByVal d As Double, ByRef Xu As Double, ByRef Xp As Double, ByRef k1 As Double)
        ' KayOne fills Xu, Xp and k1 first. Then k2 = (Xu - M/(k1*fck*Xu*b))/Xu, with M =
        ' 0.4444*fck*b*(Xu^2/2 - Xp^2/12). For the values above, M/(fck*b*Xu^2) = 0.2101; divided
        ' by the rounded k1 of 0.36 that gives 0.5837, so k2 = 0.416.
        k1 = KayOne(fy, gs, Es, fck, gc, b, d, Xu, Xp)
        Dim Emmu_cu_fck_Xu_b_Xu_2 As Double
        Emmu_cu_fck_Xu_b_Xu_2 = 2 / 3 / gc * fck * Xu * b * (Xu / 2) - 2 / 3 / gc * fck * b * Xp ^ 2 / 12
        KayTwo = Round((Xu - Emmu_cu_fck_Xu_b_Xu_2 / (k1 * fck * Xu * b)) / Xu, 3)
    End Function

    'For HTML
    Public Shared Function ptLimit(ByVal fy As Double, ByVal gs As Double, ByVal Es As Double, _
                            ByVal fck As Double, ByVal gc As Double, ByVal b As Double, ByVal d As Double, _
                            ByVal Xu As Double, ByVal X1 As Double, ByVal k1 As Double)
        ' The limiting percentage comes from equating the block force k1*fck*Xu*b to the steel
        ' force Ast*fy/gs; b cancels. With k1 = 0.36, fck = 15, Xu = 269.53, fy = 415, gs = 1.15
        ' and d = 562.5 it gives 0.717 %.
        ptLimit = k1 * fck * Xu * b / (fy / gs) / (b * d) * 100
    End Function

    'For HTML
    Public Shared Function ptmin(ByVal fy As Double, ByVal b As Double, ByVal d As Double)
        '0.12% of Area is the min limit.
        Dim ptmin1 As Double
        ' b*d cancels, leaving 85/fy percent, which is 0.205 % for fy = 415. The 0.12 floor only
        ' takes over when fy exceeds about 708.
        ptmin1 = (0.85 / fy * b * d) / (b * d) * 100
        If ptmin1 < 0.12 Then ptmin1 = 0.12
        Return ptmin1
    End Function

    ''' <summary>
    ''' Steel above 4 % is flagged with a message box and returns False; exactly 4 % passes.
    ''' </summary>
    Public Shared Function PtMaxCheck(ByVal pt As Double) As Boolean
        '==========================================
        If pt > 4 Then
            MsgBox("The steel provided in the section is MORE than the maximum allowed", vbOKOnly)
            Return False
        Else
            Return True

        End If
        '==========================================
    End Function

    'For HTML
    Public Shared Function PeeTee(ByVal Ast As Double, ByVal b As Double, ByVal d As Double)
        ' This is the steel area as a percentage of b*d: Ast = 1000, b = 300 and d = 562.5 give
        ' 0.593 %. AEssTee below is its inverse.
        PeeTee = Ast / b / d * 100
    End Function

    Public Shared Function AEssTee(ByVal pt As Double, ByVal b As Double, ByVal d As Double)
        '                   pt * b * d
        ' Ast in Sq.mm.mmm; ____________ ; pt in % and b in mm and d in mm
        '                      100
        AEssTee = pt * b * d / 100
    End Function

    'For HTML =================================================
    Public Shared Function EmmuSteel(ByVal fy As Double, ByVal gs As Double, ByVal Es As Double, ByVal fck As Double, ByVal gc As Double, ByVal b As Double, ByVal d As Double, ByVal pt As Double, ByVal k1 As Double, ByVal k2 As Double)
        ' This is the moment with the steel at its design stress, per b*d^2, times the lever-arm
        ' factor 1 - k2*(fy/gs)*(pt/100)/(k1*fck). For pt = 0.5 with the values above the factor
        ' is 0.861 and the result is about 147,465,000, rounded to a whole number.
        EmmuSteel = Round((b * d ^ 2 * (fy / gs * (pt / 100) * (1 - k2 * (fy / gs) / (k1 * fck) * (pt / 100)))), 0)
    End Function


    'For HTML ======================================================================
    Public Shared Function EmmuConcrete(ByVal fck As Double, ByVal b As Double, ByVal d As Double, ByVal Xu As Double, ByVal k1 As Double, ByVal k2 As Double)
        ' The moment is the block force k1*fck*Xu*b times the lever arm d - k2*Xu. With the values
        ' above that is 436,638 times 450.4, about 196.65e6; unlike EmmuSteel, it is not rounded.
        EmmuConcrete = k1 * fck * Xu * b * (d - k2 * Xu)
    End Function


    'NOt For HTML : NOt called in a subrt or function
    Public Shared Function StrainAtLevelOfCompressionSteel(ByVal fy As Double, _
                                                           ByVal gs As Double, _
                                                           ByVal Es As Double, _
                                                           ByVal d As Double, _
                                                           ByVal dc As Double, _
                                                           ByVal X As Double) As Double
        Dim Esc As Double, Es1 As Double
        Es1 = fy / gs / Es + 0.002
        ' The result is 0.0035*(1 - dc/(d/2)): dc = 37.5 and d = 562.5 give 0.003033.
        Esc = 0.0035 * (1 - dc / (d / 2))
        Return (Esc)
    End Function

    'NOt for HTML : Called only by CompressionInSteel()
    'TABLE for Stress developed in compression steel for corres value of Strain even if the stress does not 
    'reach the yield value
    Public Shared Function StressPercentageWrtStrain(ByVal fy As Double, _
                                                     ByVal gs As Double, _
                                                     ByVal Es As Double, _
                                                     ByVal d As Double, _
                                                     ByVal dc As Double, _
                                                     ByVal X As Double, _
                                                     ByVal esc As Double)
        Dim arr(5, 2) As Double 'Stress PerCentage WRT strain ;stress percentage is col 1; strain @ Fe415 is col2
                                'and for other grades is col3
        Dim iRow As Integer
        Dim m As Double
        Dim StressPercentage
        Dim vType As Integer
        arr(0, 0) = 80 : arr(0, 1) = 0.00144 : arr(0, 2) = 0.00174
        arr(1, 0) = 85 : arr(1, 1) = 0.00163 : arr(1, 2) = 0.00195
        arr(2, 0) = 90 : arr(2, 1) = 0.00192 : arr(2, 2) = 0.00226
        arr(3, 0) = 95 : arr(3, 1) = 0.00241 : arr(3, 2) = 0.00277
        arr(4, 0) = 97.5 : arr(4, 1) = 0.00276 : arr(4, 2) = 0.00312
        arr(5, 0) = 100 : arr(5, 1) = 0.0038 : arr(5, 2) = 0.00417

        ' Column 1 is used only when fy equals 415 exactly; every other value, including values
        ' near 415, reads column 2.
        If fy = 415 Then
            vType = 1
        Else
            vType = 2
        End If

        ' The loop finds the first row whose strain is at or above esc and interpolates linearly
        ' from the row before; m is strain per percentage point. For fy = 415 and esc = 0.00303,
        ' rows 97.5/0.00276 and 100/0.0038 give m = 0.000416 and 98.15 %. At or below the first
        ' strain the result is 80. Above the last strain no row matches, and the untyped result
        ' returns Nothing.
        For iRow = 0 To 5

            If esc <= arr(iRow, vType) Then
                If iRow <> 0 Then
                    m = (arr(iRow, vType) - arr(iRow - 1, vType)) / (arr(iRow, 0) - arr(iRow - 1, 0))
                    StressPercentage = arr(iRow - 1, 0) + (esc - arr(iRow - 1, vType)) / m
                Else : StressPercentage = arr(0, 0)
                End If

                Exit For
            End If
        Next iRow
        Return (StressPercentage)
    End Function

    'NOT FOR HTML - calculated by system
    Public Shared Function CompressionOnStressBlock(ByVal fck As Double, ByVal X As Double, ByVal b As Double, ByVal k1 As Double)
        ' This is the same product as the force part of EmmuConcrete.
        CompressionOnStressBlock = k1 * fck * X * b

    End Function

    ''' <summary>
    ''' fs is divided by gs here; EmmuForGivenSteelAreaDoublyReinforced passes fy as fs.
    ''' </summary>
    Public Shared Function TensionInSteel(ByVal Ast As Double, ByVal fs As Double, ByVal gs As Double)
        TensionInSteel = Ast * fs / gs
    End Function

    Public Shared Function CompressionInSteel(ByVal Asc As Double, ByVal ssc As Double, ByVal fy As Double, ByVal gs As Double)

        ' ssc is a percentage of fy/gs, as returned by StressPercentageWrtStrain. Asc = 500 and
        ' ssc = 98.15 give 500*415*0.9815/1.15, about 177,100.
        CompressionInSteel = Asc * fy * ssc / 100 / gs
    End Function

    'HTML== NOT FOR HTML ======================================================================
    Public Shared Function EmmuForGivenSteelAreaDoublyReinforced _
(ByVal fy As Double, ByVal Es As Double, ByVal fck As Double, _
ByVal gs As Double, ByVal gc As Double, ByVal b As Double, _
ByVal d As Double, ByVal Xu As Double, ByVal X1 As Double, _
 ByVal k1 As Double, ByVal k2 As Double, _
ByVal dc As Double, ByVal Asc As Double, ByVal Ast As Double)
        'Purpose of sub:
        'This sub computes the Moment of Resistance, Mu.
        'Function will differ from Singly Reinforced Approach even though the Ast area provided will be same
        'if there is Compression steel provided Asc.
        Dim Emmu_conc As Double
        Dim Ast1 As Double, Esc As Double, fsc As Double, CompForce_sc As Double
        Dim pt As Double

        ' ptLimit runs with the Xu and k1 passed in. The XuMax and KayTwo calls below then replace
        ' Xu, X1 and k1 by reference before the forces are formed. Ast1 is the tension steel
        ' beyond the limiting percentage.
        pt = ptLimit(fy, gs, Es, fck, gc, b, d, Xu, X1, k1)
        Ast1 = Ast - pt * b * d / 100

        Xu = XuMax(fy, gs, Es, d)
        k2 = KayTwo(fy, gs, Es, fck, gc, b, d, Xu, X1, k1)

        Esc = StrainAtLevelOfCompressionSteel(fy, gs, Es, d, dc, Xu)

        fsc = StressPercentageWrtStrain(fy, gs, Es, d, dc, Xu, Esc)
        ' Actual Stress in Steel is found by using the Esc and fSc
        'by using linear interpolation (Table: Stress PerCentage WRT strain ;

        CompForce_sc = CompressionInSteel(Asc, fsc, fy, gs)
        Emmu_conc = CompressionOnStressBlock(fck, Xu, b, k1)
        Dim Tens_As As Double
        Tens_As = TensionInSteel(Ast, fy, gs)
        ' The steel and block compression forces are compared with the full tension force
        ' Ast*fy/gs. If compression is smaller, the moment comes from the compression side: steel
        ' force times d - dc plus block force times d - k2*Xu. Otherwise it is EmmuSteel at the
        ' limiting pt plus the extra steel Ast1 at lever arm d - dc.
        If CompForce_sc + Emmu_conc < Tens_As Then

            EmmuForGivenSteelAreaDoublyReinforced = CompForce_sc * (d - dc) _
                                                    + Emmu_conc * (d - k2 _
                                                    * Xu)

        Else

            EmmuForGivenSteelAreaDoublyReinforced = EmmuSteel(fy, gs, Es, fck, gc, b, d, pt, k1, k2) _
            + (Ast1 * (fy / gs)) * (d - dc)
        End If

    End Function

    ''' <summary>
    ''' Runs DoublyReinforcedSteelAreaForGivenEmmu on one fixed beam (b 300, d 562.5, fck 15, fy
    ''' 415, Mu = 320e6) and shows the result in a message box. Xu, X1, k1 and k2 go in as zero and
    ''' the callee recomputes them. arr(1), labelled Ast1 in the message, is the total tension area:
    ''' about 1861 for these inputs.
    ''' </summary>
    Public Shared Sub TryDoublyReinforced()

        Dim bArray As Double, bEssay As Double, Ast1 As Double, Ast2 As Double, Asc As Double
        Dim fy As Double, fck As Double
        Dim dc As Double, d As Double, b As Double, D1 As Double, du As Double
        Dim Xu As Double, gs As Double, gc As Double, k1 As Double, k2 As Double, Es As Double
        Dim X1 As Double, XuMax1 As Double, CompSteelArea As Double, TensSteelArea As Double
        Dim Emmu_cu_c1 As Double, Ast_for_emmu1 As Double
        Dim Xp1 As Double, Emmu_cu_c_Required As Double, PtReqd As Double, fsc As Double
        Dim arr() As Double
        fy = 415                                   'N/mm2
        fck = 15                                  'N/mm2
        gs = 1.15                                     'material safety factor of steel
        gc = 1.5
        Es = 200000                                      '
        b = 300                                     'mm
        D1 = 600                                     'mm
        d = 562.5 '                                    'mm
        dc = 37.5                                       'mm
        Dim Mu As Double 'mm
        Dim X1b As Double
        Dim Esc As Double, esc1 As Double
        Dim df As Double, X2 As Double, Emmu_cu_fck_Xu_b_Xu_2 As Double, kay2 As Double
        Mu = 320000000
        arr = DoublyReinforcedSteelAreaForGivenEmmu(Mu, fy, Es, fck, gs, gc, _
        b, d, X2, Xp1, k1, k2, dc, Asc, Ast2, False)
        MsgBox("Asc: " & arr(0) & "; Ast1: " & arr(1))
    End Sub
    '

    Public Shared Function DoublyReinforcedSteelAreaForGivenEmmu _
(ByVal Mu As Double, ByVal fy As Double, ByVal Es As Double, _
ByVal fck As Double, ByVal gs As Double, ByVal gc As Double, _
ByVal b As Double, ByVal d As Double, ByVal Xu As Double, _
ByVal X1 As Double, ByVal k1 As Double, ByVal k2 As Double, _
ByVal dc As Double, ByRef Asc As Double, ByRef Ast As Double, ByVal WriteToFile As Boolean) As Double()


        '  The aim of this function is to find the steel area under reinforced
        '  or over reinforced.
        ' Ast1 = Ast - pt_limit
        ' emmu = emmulimit + 0.87fy(Ast - pt_limit*b*d/100)(d-d1)
        Dim Ast1 As Double
        ' Finds the compression area Asc and the total tension area for moment Mu. The
        ' compression-steel strain is fixed from dc and d, and its stress is interpolated on the
        ' curve StressStrainRelation builds. Xu, X1, k1 and k2 are ByVal, so the values KayTwo
        ' sets stay local to this function.
        Dim Emmu_lim As Double, CompSteelArea As Double
        Dim Es1 As Double, fsc As Double, Esc As Double
        Dim arr(1) As Double, arrSteelStress() As Double, Text As String
        Dim fyStress As GARDENIA.UnitSystems.Stress, EsStress As GARDENIA.UnitSystems.Stress
        Dim Emmu_cu_fck_Xu_b_Xu_2 As Double, pt As Double, Ast_for_Emmu_lim As Double
        Dim Text1 As String ' for documentation
        fyStress.value = fy
        EsStress.value = Es
        arrSteelStress = StressStrainRelation(gs, fyStress, EsStress)
        ' With dc = 37.5 and d = 562.5 this is 0.00303 after rounding to five places; the
        ' interpolated stress is then rounded to a whole number.
        Esc = Round(0.0035 * (1 - dc / (d / 2)), 5)
        fsc = Round(InterpolatedValue(arrSteelStress, Esc), 0)


        If WriteToFile Then
            WriteHtmlRow("Strain at level comp steel", " 0.0035 * (1 -" & dc & "/ (" & d & "/ 2))", "&epsilon;cs", Esc, "", "ANNEX G IS 456")
            WriteHtmlRow("Stress in comp steel", " Interpolated from data", "fs", fsc, "N/mm^2", "ANNEX G IS 456")
        End If
        ' This must run before EmmuConcrete and ptLimit, which read the Xu and k1 it sets.
        k2 = KayTwo(fy, gs, Es, fck, gc, b, d, Xu, X1, k1)

        Emmu_cu_fck_Xu_b_Xu_2 = EmmuConcrete(fck, b, d, Xu, k1, k2)
        pt = ptLimit(fy, gs, Es, fck, gc, b, d, Xu, X1, k1)
        ' This is the tension steel that balances the limiting block: 1210 for the
        ' TryDoublyReinforced inputs, at pt = 0.717 %.
        Ast_for_Emmu_lim = Round(pt * b * d / 100, 0)
        ' The extra steel Ast1 carries the moment above the limit at lever arm d - dc: (320e6 -
        ' 196.65e6)/(360.87*525) = 651. When Mu does not exceed the limiting moment, Ast1 stays 0
        ' and no rows are written here. Asc then comes out 0, and the returned tension area is
        ' just the limiting area.
        If Emmu_cu_fck_Xu_b_Xu_2 < Mu Then '## for DR section
            Ast1 = Round((Mu - Emmu_cu_fck_Xu_b_Xu_2) / _
            (fy / gs * (d - dc)), 0)

            If WriteToFile Then
                Text = "=" & pt & "*" & b & "*" & d & "/ 100"
                Text1 = "=(" & Mu & "-" & Emmu_cu_fck_Xu_b_Xu_2 & ") / ((" & fy & "/" & gs & ") * (" & d & "-" & dc & "))"
                WriteHtmlRow("Steel to carry Mulim", Text, "Ast1", Ast_for_Emmu_lim, "mm^2", "ANNEX G IS 456")
                WriteHtmlRow("Extra Steel to carry Mu-Mulim", Text1, "Ast2", Ast1, "mm^2", "ANNEX G IS 456")

            End If
        End If

        ' Compression steel balances the extra tension force Ast1*fy/gs, with its stress fsc
        ' reduced by the concrete stress 2/3/gc*fck, which is 6.67 for fck 15 and gc 1.5.
        Asc = Round(Ast1 * fy / gs / (fsc - 2 / 3 / gc * fck), 0)

        If WriteToFile Then
            Text = "=" & Ast1 & "*" & fy & "/" & gs & _
                "/ (" & fsc & "- (2 / 3 /" & gc & "*" & fck & "))"
            WriteHtmlRow("complimenting Compr Steel", Text, "Asc", Asc, "mm^2", "ANNEX G IS 456")

        End If
        ' Element 0 is Asc and element 1 the total tension area; both are also passed back through
        ' the ByRef Asc and Ast.
        arr(0) = Asc
        arr(1) = Ast_for_Emmu_lim + Ast1
        Ast = arr(1)
        Return arr
    End Function

    ''' <summary>
    ''' Flange width is the smaller of a formula and bw plus half the summed side spans. For TEE the
    ''' formula is lo/6 + bw + 6*Df; otherwise it is lo/12 + bw + 3*Df. With lo = 4200, bw = 300, Df
    ''' = 120 and spans of 3000, TEE gives 1720 against 3300 and the other branch gives 1010. Only
    ''' the TEE branch rounds, and on a tie the equal second value is taken.
    ''' </summary>
    Public Shared Function WidthOfFlange(ByVal IsTEE As Boolean, ByVal lo As Double, ByVal bw As Double, ByVal Df As Double, _
                                         ByVal spanLEFT As Double, ByVal spanRIGHT As Double, ByVal WriteToFile As Boolean)
        Dim bf As Double
        Dim text As String
        If IsTEE Then

            'bf is least of following
            ' 1] lo/6 + bw + 6Df-diff'/2
            'diff' = Most imp dimension parallel to bf - bw;diff'/2 = bw + (Left Span + Right Span)*0.5/2 = bw + LR/2
            bf = Round(IIf(((lo / 6 + bw + 6 * Df) < bw + (spanLEFT + spanRIGHT) / 2), (lo / 6 + bw + 6 * Df), (bw + (spanLEFT + spanRIGHT) / 2)), 0)
            ' The written formula shows only the first candidate, even when the span limit was the
            ' one chosen.
            If WriteToFile Then
                text = "=" & lo & "/6+" & bw & "+6*" & Df
                WriteHtmlRow("Width of Flange TEE", text, "bf", bf, "mm", "23.1.2a IS 456")
            End If
        Else
            '  2] lo/12 + bw + 3Df  diff'/2
            bf = CDbl(IIf(((lo / 12 + bw + 3 * Df) < bw + (spanLEFT + spanRIGHT) / 2), (lo / 12 + bw + 3 * Df), (bw + (spanLEFT + spanRIGHT) / 2)))
            If WriteToFile Then
                text = "=" & lo & "/12+" & bw & "+3*" & Df
                WriteHtmlRow("Width of Flange L", text, "bf", bf, "mm", "23.1.2b IS 456")

            End If

        End If
        Return bf
    End Function
    ''' <summary>
    ''' Returns the limiting moment of a flanged beam. b is set to 0.7*spanEff only for the two
    ''' continuous beam types. For other types it stays 0 and reaches WidthOfFlange as lo, leaving
    ''' bw + 6*Df as the first candidate. One of three cases below then forms Mu_lim from the flange
    ''' width bf and de.
    ''' </summary>
    Public Shared Function TEESectionMomentOfResistance( _
                                                 ByRef RC As RCDesignProperties, _
                                                 ByVal ptmin As GARDENIA.UnitSystems.Percentage, _
                                                 ByVal spanEff As Double, _
                                                 ByVal Df As Double, _
                                                 ByVal de As Double, _
                                                 ByRef Xu As Double, _
                                                 ByRef Xp As Double, _
                                                 ByRef Xumx As Double, _
                                                 ByRef k1 As Double, _
                                                 ByRef k2 As Double, _
                                                 ByVal fy As Double, _
                                                 ByVal gs As Double, _
                                                 ByVal Es As Double, _
                                                 ByVal fck As Double, _
                                                 ByVal gc As Double, _
                                                 ByVal Ec As Double, _
                                                 ByVal bw As Double, _
                                                 ByRef bf As Double, _
                                                 ByVal spanLEFT As Double, _
                                                 ByVal spanRIGHT As Double, _
                                                 ByVal BeamTy As BeamType, _
                                                 ByVal WriteToFile As Boolean) As Double
        'Xumx = max depth of NA
        'Xu=Depth of NA
        'Xp=Depth of top Strain in concrete max = 0.002 from sketch
        'k1 = ratio of see verification checks
        'k2 = see notes ; RC.kay2 is the property that value will be passed to instead of this-variable
        'fy = fy of main bars
        'fsc = comp stress in steel in mPa
        'Esc = comp strain in steel
        'gs=mat safety fact for steel
        'gc = mat safety for concrete
        'Es = youngs modulus for steel
        'Ec = youngs modulus for concrete
        'fck = char comp strength of concrete

        'Mu_lim = least of following:
        ' Case 1: Xumax = mx Astmax in that section;this can be used for bending about minor axis too
        ' Case 2: Xu = Xumax

        '=========================
        Dim b As Double, K2T As String, Mt As String
        Dim bT As String
        Dim Mu_lim As Double, K1T As String, Mu_limT As String
        Dim DfMax, Asc, AstMax As Double, Xx As String, DSMDT As String, Xu_max As String, CompForce_ss As String
        Dim DfT As String, QuadBendT As String, Ym As String, bfT As String, KT As String
        Dim yf As Double
        Dim pt As Double, FCT As String
        'MOR: T/L Section:

        If BeamTy = BeamType.ContinuousBothEnds Or BeamTy = BeamType.ContinuousOneEnd Then
            b = Round(0.7 * spanEff, 0)
            bT = "=0.7*" & spanEff
        End If
        If WriteToFile Then

            WriteHtmlHeader1Row("TEE Section", "blue")
            WriteHtmlRow("LEFT span", "Input Geometry", "Llt", spanLEFT, "mm", "")
            WriteHtmlRow("RIGHT span", "Input Geometry", "Lrt", spanRIGHT, "mm", "")
            WriteHtmlRow("Dist btw point of 0 Moments", bT, "Lrt", b, "mm", "")

        End If

        bf = WidthOfFlange(True, b, bw, Df, spanLEFT, spanRIGHT, WriteToFile)


        ' Xumx, Xp and k1 are passed by reference to KayTwoWrite and are read by the case tests
        ' below.
        k2 = KayTwoWrite(fy, gs, Es, fck, gc, bf, de, Xumx, Xp, k1, False)
        ' When the neutral-axis limit lies within the flange, the moment is taken as for a
        ' rectangle of width bf.
        If Xumx < Df Then
            Mu_lim = CDbl(Math.Round(EmmuConcreteWrite(fck, bf, de, Xumx, k1, k2, False), 0))
            If WriteToFile Then
                WriteHtmlHeader1Row("Xu,lim < Df case", "black")
            End If

        Else
            ' For a thin flange (Df/de below 0.2), the web moment uses k1 and k2 over width bw.
            ' The flange overhang bf - bw is added over the full depth Df at lever arm de - Df/2.
            If Df / de < 0.2 Then
                If WriteToFile Then
                    WriteHtmlHeader1Row("Df/D,eff < 0.2 case", "black")
                End If
                Mu_lim = k1 * Xumx / de * (1 - k2 * (Xumx / de)) * fck * bw * de ^ 2
                Mu_lim = Math.Round(Mu_lim + 2 / 3 / gc * (bf - bw) * Df * (de - Df / 2), 0)

                bT = "k1 * Xumx / de * (1 - k2 * (Xumx / de)) * fck * bw * de ^ 2 + 2 / 3 / gc * (bf - bw) * Df * (de - Df / 2)"
                If WriteToFile Then
                    bT = "=" & k1 & "*" & Xumx & "/" & de & "* (1 -" & k2 & "* (" & Xumx & "/" & de & ")) *" _
                    & fck & "*" & bw & "*" & de & "^ 2"
                    bT = bT & " 2 / 3 /" & gc & "* (" & bf & "-" & bw & ") *" & Df & "* (" & de & "-" & Df & "/ 2)"
                    WriteHtmlRow("Flange eq depth", DfT, "Df", Df, "mm", _
                                  bT)
                End If
            Else
                ' For a thicker flange, the equivalent depth is yf = 0.15*Xumx + 0.65*Df, capped
                ' at Df. Xumx = 269.5 and Df = 120 give 118.4, rounded to 118, which is below Df,
                ' so yf = 118.
                yf = Round(IIf((0.15 * Xumx + 0.65 * Df < Df), 0.15 * Xumx + 0.65 * Df, Df), 0)
                Mu_lim = k1 * Xumx / de * (1 - k2 * (Xumx / de)) * fck * bw * de ^ 2
                Mu_lim = Math.Round(Mu_lim + 2 / 3 / gc * (bf - bw) * yf * (de - yf / 2), 0)

                If WriteToFile Then

                    DfT = "=0.15 *" & Xumx & "+ 0.65 *" & Df
                    WriteHtmlRow("Flange eq depth", DfT, "yf", yf, "mm", _
                                  bT)
                End If
            End If
        End If



        If WriteToFile Then
            WriteHtmlRow("Moment of Resistance", "T/L section", "Mu,lim", Format(Mu_lim, "###,##0"), "Nmm", _
                  bT)
        End If

        Dim SteelArea As GARDENIA.UnitSystems.Area
        ' The steel area for Mu_lim is found over width bf. Xu is then recovered from the force
        ' balance fy/gs*Ast = k1*fck*Xu*bf and rounded, overwriting the caller's Xu.
        SteelArea.value = Math.Round(SteelAreaForGivenEmmuSinglyReinforcedWrite(ptmin.value, Mu_lim, fy, gs, Es, fck, gc, bf, de, False))
        Xu = Math.Round(fy / gs * SteelArea.value / (k1 * fck * bf))

        Return Mu_lim
    End Function
    '
    Public Shared Function EmmuForGivenSteelAreaUnderReinforced _
(ByVal fy As Double, ByVal Es As Double, ByVal fck As Double, _
ByVal gs As Double, ByVal gc As Double, ByVal b As Double, _
ByVal d As Double, ByVal X As Double, ByVal X1 As Double, _
ByVal k1 As Double, ByVal k2 As Double, ByVal Ast As Double)

        'Purpose of sub:
        'This sub computes the Moment of Resistance, Mu.

        Dim Emmu_lim As Double, CompSteelArea As Double, fsc As Double, Esc As Double
        Dim Emmu_cu_fck_Xu_b_Xu_2 As Double, pt As Double

        ' KayTwo fills X, X1 and k1 first. pt is raised to ptmin if lower and then compared with
        ' ptLimit. Below the limit, EmmuSteel at pt gives the moment; at or above it, EmmuConcrete
        ' at X does. Either result is divided by 10^6 and rounded, and a message box reports which
        ' case applied.
        k2 = KayTwo(fy, gs, Es, fck, gc, b, d, X, X1, k1)
        pt = PeeTee(Ast, b, d)
        If pt < ptmin(fy, b, d) Then pt = ptmin(fy, b, d)
        If pt < ptLimit(fy, gs, Es, fck, gc, b, d, X, X1, k1) Then
            MsgBox("The section is under reinforced")
            Emmu_lim = Math.Round(EmmuSteel(fy, gs, Es, fck, gc, b, d, pt, k1, k2) / 10 ^ 6, 0)
            EmmuForGivenSteelAreaUnderReinforced = Emmu_lim
        Else
            MsgBox("The section is over reinforced")
            Emmu_cu_fck_Xu_b_Xu_2 = Math.Round(EmmuConcrete(fck, b, d, X, k1, k2) / 10 ^ 6, 0)
            EmmuForGivenSteelAreaUnderReinforced = Emmu_cu_fck_Xu_b_Xu_2
        End If

    End Function


End Class
