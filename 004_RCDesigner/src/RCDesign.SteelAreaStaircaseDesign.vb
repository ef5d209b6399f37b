' Designs a reinforced concrete staircase as a singly reinforced slab strip, and supplies the
' shared helpers that convert between moment, steel percentage, steel area and bar spacing.
' DesignStairCaseHTML drives the process: it derives flight geometry and dead loads from
' RCDesignProperties, runs BeamAnalysis on the full span, and checks the effective depth against
' the factored moment. It then raises the steel percentage until the moment is met and turns the
' result into a bar spacing. When RC.WriteToFile is set, the HTML report is created and opened
' first, rows are appended in calculation order, and the table, body and file are closed on both
' the failure and success exits. StaircaseGeometryCanvas and DrawEndConditions only scale and draw
' coordinates.
Option Explicit On

Imports System.Math
Imports AEC.UnitSystems

Imports RCDesigner.MyTables


Partial Public Class RCDesign

    ''' <summary>
    ''' Gives the dimensionless limiting moment factor Mu/(fck*b*d^2). KayTwo fills Xu, Xumax and
    ''' Rum for the section, EmmuConcrete turns them into a moment, and that moment is normalised
    ''' and rounded to three decimals.
    ''' </summary>
    Public Shared Function Kay(ByVal fy As Double, ByVal gs As Double, ByVal Ec As Double, _
                                ByVal Es As Double, ByVal fck As Double, _
                                ByVal gc As Double, ByVal b As Double, ByVal d As Double) As Double
        Dim Xumax As Double
        Dim Xu As Double
        Dim Rum As Double
        Dim Emmu As Double


        Kay = KayTwo(fy, gs, Es, fck, gc, b, d, Xu, Xumax, Rum)

        Emmu = EmmuConcrete(fck, b, d, Xu, Rum, Kay)
        Kay = Emmu / (fck * b * d ^ 2)
        Kay = Round(Kay, 3)
    End Function
    ''' <summary>
    ''' Returns the effective depth the moment needs, d = sqrt(Mu/(k*fck*b)), whether or not it
    ''' fits. For example, k = 0.138, fck = 25, b = 1000 and Mu = 34.5e6 give sqrt(10000) = 100 mm.
    ''' The message box appears only when that exceeds the supplied d.
    ''' </summary>
    Public Shared Function CheckForDepth(ByVal Mu As Double, ByVal fy As Double, _
                                         ByVal gs As Double, ByVal Ec As Double, _
                                         ByVal Es As Double, ByVal fck As Double, _
                                         ByVal gc As Double, ByVal b As Double, ByVal d As Double) As Double
        Dim deminsion As Double
        Dim k As Double
        k = Kay(fy, gs, Ec, Es, fck, gc, b, d)
        deminsion = Sqrt(Mu / (k * fck * b))
        If deminsion > d Then
            CheckForDepth = deminsion
            MsgBox("Sectional Depth is NOT Enough to process until the input parameters are modified")
        Else
            CheckForDepth = deminsion
        End If
    End Function


    ''' <summary>
    ''' Searches upward from the minimum steel percentage in steps of 0.02 until EmmuSteel exceeds
    ''' Mug, then returns the area pt*b*d/100 (pt 0.5, b 1000, d 125 give 625 mm^2). The incoming pt
    ''' is replaced by ptmin before use. If Mug is zero or negative, the loop never runs and the
    ''' minimum-steel area comes back.
    ''' </summary>
    Public Shared Function SteelAreaForGivenEmmuSinglyReinforced(ByVal Mug As Double, ByVal fy As Double, ByVal gs As Double, ByVal Es As Double, _
                                        ByVal fck As Double, ByVal gc As Double, _
                                        ByVal b As Double, ByVal d As Double, ByVal pt As Double)
        pt = ptmin(fy, b, d)
        Dim Xumax As Double, k As Double
        Dim Xu As Double
        Dim Emmu As Double = 0
        Dim Pe As Double
        ' The value KayTwo returns becomes Pe, and its Rum output lands in k; both are then passed
        ' unchanged into every EmmuSteel call.
        Pe = KayTwo(fy, gs, Es, fck, gc, b, d, Xu, Xumax, k)
        While Emmu < Mug
            Emmu = EmmuSteel(fy, gs, Es, fck, gc, b, d, pt, k, Pe)
            If Emmu > Mug Then
                MsgBox("Pt: " & pt)
                Exit While
            End If

            pt = pt + 0.02

            ' Stops once pt passes 4; the area returned is then computed from that last pt, just
            ' above 4.
            If pt > 4 Then
                MsgBox("The Section can not be designed since maximimum allowable steel exceeds or depth is too small to pass design")
                Exit While

            End If
        End While

        SteelAreaForGivenEmmuSinglyReinforced = pt * b * d / 100
    End Function

    ''' <summary>
    ''' Turns a steel percentage into a centre-to-centre spacing: bars per width = Ast /
    ''' (pi*dia^2/4), spacing = b / bars. For pt 0.4, b 1000, d 125 and dia 10, Ast = 500, 6.37
    ''' bars, 157 mm, then 160 mm.
    ''' </summary>
    Public Shared Function BarSpacingFromPt(ByVal pt As Double, ByVal b As Double, ByVal d As Double, _
                                            ByVal dia As Double) As Double
        Dim Ast As Double
        Dim barSpaPro As Double
        Dim pi As Double

        pi = 4 * Atan(1)
        Ast = pt * b * d / 100

        barSpaPro = b / (Ast / (pi * dia ^ 2 / 4))


        barSpaPro = Round(barSpaPro, 0)
        ' Math.Round rounds midpoints to even, so 125 mm becomes 12.5, then 12, then 120 rather
        ' than 130.
        barSpaPro = Round(barSpaPro / 10, 0) * 10 'to round spacing to 10's
        BarSpacingFromPt = barSpaPro


    End Function
    ''' <summary>
    ''' Inverse of BarSpacingFromPt without rounding: b/spa bars of area pi*dia^2/4 over b*d. For b
    ''' 1000, spa 150, dia 10 and d 125 this gives 523.6 mm^2 and pt 0.419; b cancels out of the
    ''' result.
    ''' </summary>
    Public Shared Function PtFromBarSpacing(ByVal b As Double, ByVal d As Double,
                                        ByVal dia As Double, ByVal spa As Double)
        Dim Ast As Double
        Dim ptFromSpa As Double, pi As Double

        pi = 4 * Atan(1)
        Ast = b / spa * pi * dia ^ 2 / 4
        ptFromSpa = Ast / (b * d) * 100
        PtFromBarSpacing = ptFromSpa
    End Function
    ''' <summary>
    ''' Reports the steel area for a 1000 mm strip and then a bar spacing. Mu arrives in kN-m and is
    ''' scaled by 10^6 to N-mm.
    ''' </summary>
    Public Shared Sub CalculateSteel(ByVal Caption As String, ByVal Mu As Double, ByVal fy As Double, ByVal gs As Double, _
                          ByVal Es As Double, ByVal fck As Double, _
                          ByVal gc As Double, ByVal b As Double, ByVal d As Double, ByVal ptmin As Double, _
                          ByVal IsWrite As Boolean, ByVal barDia As Double)

        WriteHtmlHeader1Row(Caption, "blue")
        Dim barArea As Double = SteelAreaForGivenEmmuSinglyReinforcedWrite(ptmin, Mu * 10 ^ 6, fy, gs, Es, fck, gc, 1000, d, IsWrite)
        ' Atan(1)*barDia^2 equals pi*dia^2/4, one bar's area; b divided by the bar count gives
        ' spacing, rounded to the nearest 10 with no prior integer rounding.
        Dim barSp As Double = Round(b / (barArea / (Atan(1) * barDia ^ 2)) / 10, 0) * 10

        WriteHtmlRow("Bar Sapcing", "Provide #" & barDia & "@" & barSp, "Spacing", barSp, "mm", "")

    End Sub

    ''' <summary>
    ''' Marks each continuous edge with a 1-unit red line. Short edges sit at first coordinate 2 or
    ''' Ly*DSF-2 and span 0 to Lx*DSF; long edges sit at second coordinate 2 or Lx*DSF-2 and span 0
    ''' to Ly*DSF. Each marker therefore lies 2 units inside the scaled panel outline.
    ''' </summary>
    Public Shared Sub DrawEndConditions(ByVal Canvas As String, ByVal DSF As Double, ByVal Lx As Double, ByVal Ly As Double _
                                       , ByVal IsShortLeftEdgeContinuous As Boolean, ByVal IsShortRightEdgeContinuous As _
                                       Boolean, ByVal IsLongTopEdgeContinuous As Boolean, ByVal IsLongBottomEdgeContinuous As Boolean)

        If IsShortLeftEdgeContinuous Then HTMLLineOrds(Canvas, 2, 0, 2, Lx * DSF, 1, "#ff0000")
        If IsShortRightEdgeContinuous Then HTMLLineOrds(Canvas, Ly * DSF - 2, 0, Ly * DSF - 2, Lx * DSF, 1, "#ff0000")
        If IsLongTopEdgeContinuous Then HTMLLineOrds(Canvas, 0, 2, Ly * DSF, 2, 1, "#ff0000")
        If IsLongBottomEdgeContinuous Then HTMLLineOrds(Canvas, 0, Lx * DSF - 2, Ly * DSF, Lx * DSF - 2, 1, "#ff0000")

    End Sub

    ''' <summary>
    ''' Runs EmmuForGivenSteelAreaUnderReinforced and PeeTee on a fixed 300 by 450 section with fck
    ''' 25, fy 415 and Es 200000, with Mput 1.
    ''' </summary>
    Public Shared Sub TrySinglyReinforced()
        Dim binput As Double
        Dim Dinput As Double
        Dim Mput As Double
        Dim fck As Double = 25
        Dim fy As Double = 415
        'May estimate effective cover, dc, on basis of provided or assumed exposure conditions

        '(Cl. 26.4.(1/3)) Both horizontal and vertical distances between parallel
        'main reinforcement bars shall not be less than the maximum of
        'a) The diameter of bar if diameters are unequal, the diameter of
        'the larger bar,
        'b) 5 mm more than the nominal maximum size of coarse
        'aggregate, and
        'c) 0.625 times the nominal maximum size of coarse aggregate
        Dim gs As Double = 1.15 '(Cl. 36.4.2.1(b))
        Dim gc As Double = 1.5 '(Cl. 36.4.2.1(a))
        Dim Es As Double = 200000

        Dim AmpuxON As Double
        Dim Tension As Double
        Dim PeeT As Double
        Dim Xumax As Double

        Dim Emmu As Double

        binput = 300
        Dinput = 450
        Mput = 1
        Emmu = EmmuForGivenSteelAreaUnderReinforced(fy, Es, fck, gs, gc, binput, Dinput, AmpuxON, Tension, PeeT, Xumax, Mput)
        PeeT = PeeTee(Mput, binput, Dinput)

    End Sub

    ''' <summary>
    ''' Lengths taken from RC are in metres, while cover, bar diameters and the design depth are in
    ''' mm; the conversions by 1000 below depend on this. The ByRef Result flag is not assigned
    ''' here; the outcome of the depth check goes to RC.Result.
    ''' </summary>
    Public Shared Sub DesignStairCaseHTML(ByRef RC As RCDesignProperties,
                                          ByRef MainSteel As SCaseMainBarsDataTable, ByRef DistSteel As SCaseDistBarsDataTable,
                                          ByRef mainBarDia As Length, ByRef mainBarSp As Double, ByRef distBarDia As Length,
                                          ByRef DistBarSp As Double, ByRef Result As Boolean)
        Dim HtmlFileName As String
        Dim outputFilePath As String
        Dim ReBarSpacing As Double
        Dim fck As Double
        Dim Ec As Double
        Dim fy As Double
        Dim ws As Double
        Dim Xx As List(Of Double)
        Dim FC As List(Of Double)
        Dim Moment As List(Of Double)
        Dim Mmax As Double
        Dim WriteToFile As Boolean
        Dim MuatGivenSectionNotRequired As Double
        Dim buc As String
        Dim fy3s As String
        Dim Primaryd As Double
        Dim CheckForDepthResult As Double
        Dim Leq As Double
        Dim RcSupports(,) As Object
        Dim wc As Double
        Dim staircaseLoad As List(Of LoadorForce)
        Dim Vtot As Double
        Dim Axial As Double

        Dim LT As Double
        Dim Yy As Double
        Dim L1 As Double
        Dim L3 As Double
        Dim L As Double
        Dim ws1 As Double
        Dim ws2 As Double
        Dim ws3 As Double
        Dim ptmin1 As Double
        Dim steelArea As Double
        Dim LF As Double

        Dim StartPoint(2) As Double
        Dim endPoint(2) As Double

        Dim nrOfSteps As Integer

        Dim Riser As Double
        Dim Tread As Double
        Dim effCover As Double
        Dim flooringLoad As Double
        Dim mainDia As Double
        Dim distDia As Double

        Dim waistWidth As Length
        Dim minLength As Length
        Dim spanLength As Length
        Dim waistThickness As Double
        Dim effectiveSpan As Double
        Dim effFlightWidth As Double
        Dim slope As Double
        Dim unfactoredTotalFlights As Double
        Dim unfactoredTotalLandings As Double

        Dim maxX As Double
        Dim maxY As Double
        Dim geometryMaxY As Double

        LT = RC.LT.value
        LF = RC.LF.value

        StartPoint = RC.StartPoint
        endPoint = RC.EndPoint

        effectiveSpan = GetDistTwoPs2D(StartPoint, endPoint)


        ' Height gained per flight and per-step sizes. For LT 3.0, LF 1.5, 10 steps and a 3.0 m
        ' span: riser 0.15 m, tread 0.3 m, slope atan(0.5) = 0.4636 rad.
        Yy = LT - LF
        nrOfSteps = RC.nrOfSteps
        Riser = Yy / nrOfSteps
        Tread = effectiveSpan / nrOfSteps
        slope = Atan(Yy / effectiveSpan)
        effFlightWidth = RC.WaistWidth.value
        waistThickness = RC.WaistThickness.value

        effCover = RC.dc.value
        flooringLoad = RC.FinishLoad.value

        Leq = RC.LiveLoad.value
        mainDia = RC.mBarDia.value
        distDia = RC.dBarDia.value

        ReBarSpacing = RC.dBarSpacing.value


        fck = RC.fck.value
        Ec = RC.Ec.value
        fy = RC.fy.value

        wc = RC.wc.value
        ws = RC.ws.value
        ' Effective depth in mm from the waist: 0.15 m waist, 20 mm cover and 12 mm bars give 150
        ' - 20 - 6 = 124 mm.
        Primaryd = waistThickness * 1000 - effCover - mainDia / 2
        L3 = RC.EndLandingLength.value
        L1 = RC.StartLandingLength.value
        ' Total analysed length runs from the middle of the start support beam to the middle of
        ' the end support beam, across both landings and the stepped span.
        L = RC.StartSupportBeamWidth.value / 2 + L1 + effectiveSpan + L3 + RC.EndSupportBeamWidth.value / 2
        outputFilePath = RC.outputFilePath
        HtmlFileName = RC.HtmlFileName
        RcSupports = Nothing

        WriteToFile = RC.WriteToFile
        If WriteToFile Then
            buc = HtmlFileName & " DESIGN"
            fy3s = " "
            CreateHTML(buc, outputFilePath)
            OpenHTML(buc, outputFilePath)


            WriteHtmlTitleRow(buc, True)
            WriteHtmlHeader1Row("", "")

            WriteHtmlHeader1Row("FLIGHT GEOMETRY", "blue")

            WriteHtmlRow("", "Start Landing Span", "L1", L1, "m", "")
            WriteHtmlRow("", "Steps Span", "L2", effectiveSpan, "m", "")
            WriteHtmlRow("", "End Landing Span", "L3", L3, "m", "")
            WriteHtmlRow("", "Start Support Beam Width", " ", RC.StartSupportBeamWidth.value, "m", "")
            WriteHtmlRow("", "End Support Beam Width", " ", RC.EndSupportBeamWidth.value, "m", "")

            WriteHtmlRow("Total Eff Span", "", "L", L, "m", "L1+L2+L3+ 1/2 Support widths")
            WriteHtmlRow("", "Number of Steps", "Nr", nrOfSteps, "n", "")
            WriteHtmlRow("", "Riser ", "R", Round(Riser, 3) * 1000, "mm", "")
            WriteHtmlRow("", "Tread ", "T", Round(Tread, 3) * 1000, "mm", "")

            WriteHtmlRow("Flight Width", "", "Fw", effFlightWidth * 1000, "mm", "")
            WriteHtmlRow("Flight Height Gained", "", "Fh", Yy * 1000, " mm", "")
            WriteHtmlRow("Steps Slope", "=ATAN(" & Yy & "/" & effectiveSpan & ")", "Sa", Round(Atan(Yy / effectiveSpan), 4), "Radians", "")
            WriteHtmlHeader1Row(" ", "")

        End If

        ' Geometry and rebar drawing data use metres, so cover, spacing and distribution bar
        ' diameter are divided by 1000 here.
        Call StairGeometryWithREBAR(RC, MainSteel, DistSteel, StartPoint, endPoint, LF, LT, nrOfSteps, waistThickness,
                                    effFlightWidth, L3, L1, effCover / 1000, ReBarSpacing / 1000,
                                    distDia / 1000, geometryMaxY, L)

        ' ws1 is the inclined waist weight per plan area, t/cos(slope)*wc: 0.15/0.894*25 = 4.19
        ' kN/m^2. ws2 spreads the triangular step volume over the span; since nrOfSteps*Tread
        ' equals the span, it reduces to Riser/2*wc, e.g. 1.875. ws3 is the flat landing slab.
        ws1 = waistThickness / Cos(slope) * wc
        ws2 = nrOfSteps * Riser * Tread / 2 * wc / effectiveSpan
        ws3 = waistThickness * wc


        unfactoredTotalFlights = Round(ws1 + ws2 + flooringLoad + Leq, 3)
        unfactoredTotalLandings = Round(ws3 + flooringLoad + Leq, 3)
        If WriteToFile Then

            WriteHtmlHeader1Row("Design Parameters", "blue")

            WriteHtmlRow("Partial Safety Factor for Loads", "Limit State of Collapse (DL+LL)", "gl", RC.gl, "Constant", "Cl.36.4.1 of IS 456-2000")
            WriteHtmlRow("Partial Safety Factor for Steel", "", "gs", RC.gs, "Constant", "Cl.36.4.1 of IS 456-2000")
            WriteHtmlRow("Partial Safety Factor for Concrete", "", "gc", RC.gc, "Constant", "Cl.36.4.1 of IS 456-2000")
            WriteHtmlRow("Elasticity of Steel", "", "Es", RC.Es.value, "N/mm^2", "Cl 5.6.3 of IS 456-2000")
            WriteHtmlRow("Elasticity of Concrete", "", "Ec", Ec, "N/mm^2", "Cl 6.2.3.1 of IS 456-2000")
            WriteHtmlRow("Strength of Concrete", "", "fck", fck, "N/mm^2", "")
            WriteHtmlRow("Strength of Steel", "", "fy", fy, "N/mm^2", "")

            WriteHtmlRow("Weight of Concrete", "", "wc", wc, " kN/Cum", "")
            WriteHtmlHeader1Row(" ", "")

            WriteHtmlHeader1Row("INPUT SPECIFICATIONS", "blue")
            WriteHtmlRow("Clear Cover to Rebars", "", "dc", effCover, " mm", "")
            WriteHtmlRow("Main Bar Dia", "", "db", mainDia, " mm", "")

            WriteHtmlRow("Slab Breadth Considered", "", "B", 1000, "mm", "Assmed 1 m wide strip")
            WriteHtmlRow("Assumed Slab Thickness", "", "Dg", waistThickness * 1000, "mm", "IS 456 > 33.3 Depth of Section - Perp to Soffit")

            WriteHtmlRow("Effective Depth", "=" & waistThickness * 1000 & "-" & effCover & "-" & mainDia & "/" & 2, "d", Primaryd, " mm", "")

            WriteHtmlHeader1Row(" ", "")
            WriteHtmlHeader1Row("DSIGN LOADS & MOMENTS", "blue ")
            WriteHtmlRow("Flooring Load", "", "", Format(flooringLoad, "#.000"), " kN/m^2", "IS 875")
            WriteHtmlRow("Live Load", "", "", Format(Leq, "#.000"), " kN/m^2", "IS 875")

            WriteHtmlRow("Self Weight Sloped", "=" & waistThickness & "/math.Cos(" & Round(slope, 4) & ")*" & wc, "ws1", Round(ws1, 3), "kN/m^2", "")
            WriteHtmlRow("Steps Weight", "=" & nrOfSteps & "*" & Round(Riser, 3) & "*" &
                         Round(Tread, 3) & "/" & 2 & "*" & wc & "/" & effectiveSpan, "ws2", Round(ws2, 3), " kN/m^2", "")
            WriteHtmlRow("Self Weight Landings", "=" & waistThickness & "*" & wc,
                         "ws3", Round(ws3, 3), "kN/m^2", "")

            WriteHtmlRow("Total Run Load - Step Span", "=" & (ws1).ToString & "+" & (ws2).ToString & "+" & (flooringLoad).ToString & "+" & (Leq).ToString,
                         "Load1", Round(unfactoredTotalFlights, 3), "kN/m", "")
            WriteHtmlRow("Total Run Load - Landing Span", "=" & (ws3).ToString & "+" & (flooringLoad).ToString & "+" & (Leq).ToString,
                         "Load2", Round(unfactoredTotalLandings, 3), "kN/m", "")

        End If
        ' Three uniform loads laid end to end from half the start beam width: a landing load over
        ' length L3, the flight load over the stepped span, then a landing load over L1. 2*Atan(1)
        ' evaluates to pi/2.
        staircaseLoad = New List(Of LoadorForce)
        staircaseLoad.Add(New LoadorForce(unfactoredTotalLandings, (RC.StartSupportBeamWidth.value / 2), L3, LoadorForce.Nature.Load, LoadorForce.LoadingPattern.UniformLoad, 2 * Atan(1), LoadorForce.Variation.None, 0))
        staircaseLoad.Add(New LoadorForce(unfactoredTotalFlights, (RC.StartSupportBeamWidth.value / 2) + L3, effectiveSpan, LoadorForce.Nature.Load, LoadorForce.LoadingPattern.UniformLoad, 2 * Atan(1), LoadorForce.Variation.None, 0))
        staircaseLoad.Add(New LoadorForce(unfactoredTotalLandings, (RC.StartSupportBeamWidth.value / 2) + L3 + effectiveSpan, L1, LoadorForce.Nature.Load, LoadorForce.LoadingPattern.UniformLoad, 2 * Atan(1), LoadorForce.Variation.None, 0))

        Dim supportNatureAtStart As RCDesign.Support = RCDesign.Support.Pinned 'Or fixed or free
        Dim supportNatureAtEnd As RCDesign.Support = RCDesign.Support.Pinned 'Or Fixed or free

        Xx = New List(Of Double)
        FC = New List(Of Double)
        Moment = New List(Of Double)
        waistWidth = RC.WaistWidth
        minLength.value = 0.1
        ' Caps the analysed and designed strip at 1 m, so wider flights are designed per metre
        ' width.
        If waistWidth.value > 1.0 Then

            waistWidth.value = 1.0

        End If
        '-------------------------------------------------------------



        spanLength.value = L
        Call BeamAnalysis(L, waistWidth.value, RC.WaistThickness.value, RC.Ec.value, staircaseLoad, supportNatureAtStart,
                          supportNatureAtEnd, Vtot, Axial, Xx, FC, Moment, WriteToFile)


        ' Multiplies the peak MaxYwithX finds in the FC list by the load factor RC.gl, so every
        ' later depth and steel step uses factored values in kN-m.
        Mmax = Round(MaxYwithX(FC, maxX, maxY) * RC.gl, 3)


        MuatGivenSectionNotRequired = KayWrite(fy, RC.gs, Ec, RC.Es.value, fck, RC.gc, waistWidth.value * 1000,
                 Primaryd, WriteToFile)

        If WriteToFile Then
            WriteHtmlRow("Factored Moment", "=" & Mmax.ToString & "*" & RC.gl.ToString & "*10^6", "Mu", Format(Mmax * 10 ^ 6, "###,##0"), " N-mm", "")
            WriteHtmlHeader1Row("STRESS BLOCK & MR", "blue")

            WriteHtmlHeader1Row(" ", "")
            WriteHtmlHeader1Row("MINIMUM EFF DEPTH REQ", "blue")

        End If

        ' Mmax is scaled to N-mm and the strip width to mm so that the units agree with Primaryd.
        CheckForDepthResult = CheckForDepthWrite(Mmax * 10 ^ 6, fy, RC.gs, Ec, RC.Es.value, fck, RC.gc, waistWidth.value * 1000, Primaryd, RC.WriteToFile, RC.Result)
        If WriteToFile Then

            ' The provided depth passes only when it is strictly greater than the required depth;
            ' an exact match fails. On failure the report is closed here, because the normal
            ' closing code at the end is skipped by Exit Sub.
            If CheckForDepthResult < Primaryd Then
                WriteHtmlHeader1Row("DEPTH PROVIDED IS ADEQUATE", "blue")
            Else
                WriteHtmlHeader1Row("DESIGN FAILED DUE MIN DEPTH", "red")
                WriteHtmlHeader1Row("Increase DEPTH and retry", "red")
                HTMLWriteLine("</TABLE>")
                HTMLWriteLine("</BODY>")
                HTMLWriteLine("</HTML>")
                CloseHTMLFile()
                Exit Sub
            End If
        Else
            If CheckForDepthResult < Primaryd Then
                RC.Result = True
            Else
                RC.Result = False
                ' Leaves mainBarSp and RC bar fields untouched when the depth is inadequate.
                Exit Sub
            End If

        End If


        ptmin1 = ptmin(fy, waistWidth.value * 1000, Primaryd)

        'Steel Area for Span
        steelArea = SteelAreaForGivenEmmuSinglyReinforcedWrite(ptmin1, Mmax * 10 ^ 6, fy, RC.gs, RC.Es.value, fck, RC.gc, waistWidth.value * 1000, Primaryd, WriteToFile)
        ' Recomputes the percentage actually provided from the area found, e.g. 650 mm^2 over
        ' 1000*124 gives 0.524, so the spacing reflects the chosen steel and not the minimum.
        ptmin1 = steelArea * 100 / (waistWidth.value * 1000 * Primaryd)

        mainBarSp = BarSpacingFromPtWrite(RC, ptmin1, waistWidth.value * 1000, Primaryd, mainDia, WriteToFile)

        ' Stores the bar diameter and spacing back on RC as mm lengths.
        RC.mBarDia = ConvertLength(mainDia, LengthUnits.mm, LengthUnits.mm)
        RC.mBarSpacing = ConvertLength(mainBarSp, LengthUnits.mm, LengthUnits.mm)

        If WriteToFile Then

            HTMLWriteLine("</TABLE>")
            HTMLWriteLine("</BODY>")
            HTMLWriteLine("</HTML>")
            CloseHTMLFile()
        End If

    End Sub

    ''' <summary>
    ''' Projects a flat list of 3D points onto 2D screen coordinates and draws them as a blue
    ''' polyline of width 0.75. Coords must hold whole triples; otherwise Coords(i+2) goes out of
    ''' range.
    ''' </summary>
    Public Shared Sub StaircaseGeometryCanvas(ByVal O() As Double, ByRef DSF As Double _
                                                       , ByVal Coords() As Double, ByVal CN As String, ByVal IsClosed As Boolean)

        Dim OC() As Double
        Dim X() As Double

        Dim xi As Integer
        xi = 0

        ' Keeps two of every three values: 9 coordinates (3 points) give upper bound 2*9/3-1 = 5,
        ' so 6 values.
        ReDim X(CInt((2 * (UBound(Coords) + 1) / 3 - 1)))

        For i As Integer = 0 To UBound(Coords) Step 3
            ' Takes the second and third component of each triple, dropping the first, as the 2D
            ' pair.
            X(xi) = Coords(i + 1)
            X(xi + 1) = Coords(i + 2)
            xi = xi + 2
        Next

        ReDim OC(UBound(X))

        '
        ' Offset and scale the coordinates from the origin.
        '
        xi = 0
        For i As Integer = 0 To UBound(OC) Step 2
            OC(xi) = O(0) + X(xi) * DSF
            ' The second coordinate is subtracted from the origin so that larger values plot
            ' higher on a canvas whose vertical axis grows downward.
            OC(xi + 1) = O(1) - X(xi + 1) * DSF
            xi = xi + 2
        Next

        HTMLPolyline2D(CN, OC, IsClosed, 0.75, False, "blue", "blue")

    End Sub


End Class
