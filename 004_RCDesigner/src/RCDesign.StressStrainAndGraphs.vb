' Lays out column bars along the two long faces and can draw them. It also builds a design
' stress–strain point list for reinforcing steel, supplies small strain and force helpers,
' interpolates, and plots curves on HTML canvases. Point data travels as flat Double arrays of
' alternating x and y values: StressStrainRelation produces one, InterpolatedValue reads one, and
' StressStrainCurves passes one to SimpleGraphMicroScale for plotting. Bar placement writes into a
' RebarCoords table owned by the caller and advances the caller's BarID, so successive calls keep
' filling one table.
Imports AEC.UnitSystems

Partial Public Class RCDesign
#Region "subs for rc design"

    ''' <summary>
    ''' Places Dnr bars on each long face, at x = dec (face code 3) and x = b - dec (face code 1),
    ''' with y measured along d. An odd count puts one bar at d/2, and the rest go in mirrored pairs
    ''' moving inward from each end. For example, Dnr = 5 gives a middle bar plus pairs at j = 1 and
    ''' 2, so 5 bars per face and 10 rows in all. Each row of RebarCoords is (face code, x, y,
    ''' diameter). BarID is ByRef, so it ends one past the last row written, and the caller must
    ''' size RebarCoords for it.
    ''' </summary>
    Public Shared Sub DrawColBarsOnLongSideNoGraph(ByVal CN As String, ByVal LL() As Double, ByVal SFx As Double, ByVal b As Length, ByVal d As Length, ByVal dec As Length, ByVal re As Integer, ByVal Dnr As Integer, ByVal ReBars(,) As Object, ByRef RebarCoords(,) As Object, ByRef BarID As Integer, ByVal minSp As Length, ByVal GraphON As Boolean)

        Dim j As Integer, k As Integer
        Dim BarCord(1) As Double, BarCordR(1) As Double
        Dim iC As Double
        Dim CircumBardia As Double
        ' Dnr is reduced while the left face is placed, so the original count is kept here to
        ' restore it for the right face.
        Dim tempDnr As Integer = Dnr

        ' Every bar takes its diameter from column 1 of the last row of ReBars.
        CircumBardia = ReBars(UBound(ReBars), 1)

        'for odd no of bars do again
        If Not (Dnr Mod 2 = 0) Then
            ' Drawing only happens when GraphON is set. The section offsets are scaled by SFx and
            ' applied to the reference point LL, with section y subtracted from LL(1). iC is the
            ' scaled radius, so a full circle from 0 to 2π marks the bar.
            If GraphON Then
                BarCord(0) = LL(0) + dec.value * SFx
                BarCord(1) = LL(1) - d.value / 2 * SFx
                iC = CircumBardia / 2 * SFx
                HTMLArc(CN, BarCord, iC, 0, 2 * Math.PI, True, 1, True, "red")
            End If

            ' The middle bar takes the same row layout as the pairs: code, x, y, diameter.
            RebarCoords(0, BarID) = 3 ': bar ID
            RebarCoords(1, BarID) = dec.value : RebarCoords(2, BarID) = d.value / 2 ': bar coords
            RebarCoords(3, BarID) = CircumBardia 'bar dia
            BarID += 1

            ' After the middle bar is taken out, the count left is even, so the paired loop below
            ' runs exactly Dnr/2 times.
            Dnr -= 1
        End If

        ' When Dnr is 1 the middle bar was the only one, and nothing is left to pair.
        If Dnr > 1 Then
            ' j counts pairs starting from 1. The pitch is minSp + bar diameter, so pair j sits at
            ' dec + pitch·j from one end and d - dec - pitch·j from the other. With dec = 40,
            ' minSp = 25 and dia = 20, pair 1 is at 105 and d - 105.
            For k = 0 To Dnr - 1 Step 2
                j += 1 : If GraphON Then
                    BarCord(0) = LL(0) + dec.value * SFx
                    BarCord(1) = LL(1) - (dec.value + (minSp.value + CircumBardia) * j) * SFx
                    BarCordR(0) = LL(0) + dec.value * SFx
                    BarCordR(1) = LL(1) - (d.value - dec.value - (minSp.value + CircumBardia) * j) * SFx
                    iC = ReBars(UBound(ReBars), 1) / 2 * SFx
                    HTMLArc(CN, BarCord, iC, 0, 2 * Math.PI, True, 1, True, "red")
                    HTMLArc(CN, BarCordR, iC, 0, 2 * Math.PI, True, 1, True, "red")
                End If
                RebarCoords(0, BarID) = 3 : ': bar ID
                RebarCoords(1, BarID) = dec.value : RebarCoords(2, BarID) = dec.value + (minSp.value + CircumBardia) * j
                RebarCoords(3, BarID) = ReBars(UBound(ReBars), 1) 'bar dia
                BarID += 1

                RebarCoords(0, BarID) = 3 'bar mark
                RebarCoords(1, BarID) = dec.value : RebarCoords(2, BarID) = d.value - dec.value - (minSp.value + CircumBardia) * j
                RebarCoords(3, BarID) = ReBars(UBound(ReBars), 1) 'bar dia
                BarID += 1

            Next
        End If

        'draw right face
        Dnr = tempDnr
        ' The right face repeats the left-face layout, mirrored to x = b - dec and tagged with
        ' face code 3's counterpart, 1.
        If Not (Dnr Mod 2 = 0) Then
            If GraphON Then
                BarCord(0) = LL(0) + (b.value - dec.value) * SFx
                BarCord(1) = LL(1) - d.value / 2 * SFx
                iC = ReBars(UBound(ReBars), 1) / 2 * SFx
                HTMLArc(CN, BarCord, iC, 0, 2 * Math.PI, True, 1, True, "red")
            End If

            RebarCoords(0, BarID) = 1 ': bar ID
            RebarCoords(1, BarID) = b.value - dec.value : RebarCoords(2, BarID) = d.value / 2 ': bar coords
            RebarCoords(3, BarID) = ReBars(UBound(ReBars), 1) 'bar dia
            BarID += 1

            Dnr -= 1
        End If
        ' j still holds the last pair number from the left face, so it must be reset here or the
        ' right face's bars would start further inward.
        j = 0
        If Dnr > 1 Then
            For k = 0 To Dnr - 1 Step 2
                j += 1 : If GraphON Then
                    BarCord(0) = LL(0) + (b.value - dec.value) * SFx
                    BarCord(1) = LL(1) - (dec.value + (minSp.value + CircumBardia) * j) * SFx
                    BarCordR(0) = LL(0) + (b.value - dec.value) * SFx
                    BarCordR(1) = LL(1) - (d.value - dec.value - (minSp.value + CircumBardia) * j) * SFx
                    iC = ReBars(UBound(ReBars), 1) / 2 * SFx
                    HTMLArc(CN, BarCord, iC, 0, 2 * Math.PI, True, 1, True, "red")
                    HTMLArc(CN, BarCordR, iC, 0, 2 * Math.PI, True, 1, True, "red")
                End If
                RebarCoords(0, BarID) = 1 : ': bar ID
                RebarCoords(1, BarID) = b.value - dec.value : RebarCoords(2, BarID) = dec.value + (minSp.value + CircumBardia) * j
                RebarCoords(3, BarID) = ReBars(UBound(ReBars), 1) 'bar dia
                BarID += 1

                RebarCoords(0, BarID) = 1 : 'bar mark
                RebarCoords(1, BarID) = b.value - dec.value : RebarCoords(2, BarID) = d.value - dec.value - (minSp.value + CircumBardia) * j
                RebarCoords(3, BarID) = ReBars(UBound(ReBars), 1) 'bar dia
                BarID += 1

            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns 7 (strain, stress) pairs flattened into 14 values, starting at the origin. fyd = fy
    ''' / gs, and each later point adds a fixed inelastic offset to the elastic strain stress/Es.
    ''' For example, fy = 415, gs = 1.15 and Es = 200000 give fyd ≈ 360.87, so the second point is
    ''' (0.0014435, 288.70) and the last is (0.0038043, 360.87).
    ''' </summary>
    Public Shared Function StressStrainRelation(ByVal gs As Double, ByVal fy As Stress, ByVal Es As Stress) As Double()

        Dim fyd As Stress : fyd.value = fy.value / gs
        ' Even slots hold strains and odd slots hold stresses, the layout that InterpolatedValue
        ' and SimpleGraphMicroScale expect.
        Dim ePS(13) As Double
        ePS(0) = 0.0 : ePS(1) = 0.0 * fyd.value
        ePS(2) = 0.8 * fyd.value / Es.value : ePS(3) = 0.8 * fyd.value
        ePS(4) = 0.0001 + 0.85 * fyd.value / Es.value : ePS(5) = 0.85 * fyd.value
        ePS(6) = 0.0003 + 0.9 * fyd.value / Es.value : ePS(7) = 0.9 * fyd.value
        ePS(8) = 0.0007 + 0.95 * fyd.value / Es.value : ePS(9) = 0.95 * fyd.value
        ePS(10) = 0.001 + 0.975 * fyd.value / Es.value : ePS(11) = 0.975 * fyd.value
        ePS(12) = 0.002 + 1 * fyd.value / Es.value : ePS(13) = 1 * fyd.value
        Return ePS
    End Function

    Public Shared Function PuWhenNeutralAxisNotWithIn() As Force
        'calc pu when neutral Axis is not within section and compression steels are in tension - equation 49 of BS8110-1  P = 0.45fcubd - Sum(Esses/100*A'*(fss - 0.45fcu))
        Dim bs As Length, d As Length
        Dim D_b As Length, d_dash_b As Length, pb As Percentage, fcu As Stress, fss As Stress, fcc As Stress
        Dim NoOfCompBars As Integer, Comp_dash_Grade_Bars_Area As Double, k1 As Double
        PuWhenNeutralAxisNotWithIn.value = k1 * fcu.value * bs.value * D_b.value
        For Ibar As Integer = 0 To NoOfCompBars
            PuWhenNeutralAxisNotWithIn.value = PuWhenNeutralAxisNotWithIn.value + Comp_dash_Grade_Bars_Area * bs.value * D_b.value / 100 * (fss.value - fcc.value)
        Next
        Dim xy As Double = PuWhenNeutralAxisNotWithIn.value / (fcu.value * bs.value * D_b.value)
    End Function

    Public Shared Function PuWhenNeutralAxisWithIn() As Force
        'calc pu when neutral Axis is Within section  and compression steels are in tension - (equation 50 of BS8110-1)  P = (0.36(fy/ym)*(x/d)-0.16)*fcubd+ = Sum(Esses/100*A'*(fss - 0.45fcu))
        Dim bs As Length, d As Length
        Dim D_b As Length, d_dash_b As Length, pb As Percentage, fcu As Stress, fss As Stress
        Dim NoOfCompBars As Integer, Comp_dash_Grade_Bars_Area As Double, fyd As Stress, neutralAxisX As Length
        PuWhenNeutralAxisWithIn.value = 0.36 * fyd.value * bs.value * neutralAxisX.value
        For Ibar As Integer = 0 To NoOfCompBars
            PuWhenNeutralAxisWithIn.value = PuWhenNeutralAxisWithIn.value + pb.value * bs.value * D_b.value / 100 * (fss.value - fcu.value)
        Next
        Dim xy As Double = PuWhenNeutralAxisWithIn.value / (fyd.value * bs.value * D_b.value)
    End Function

    Public Function MuWhenNeutralAxisNotWithIn() As Moment
        'calc pu when neutral Axis is not within section and compression steels are in tension - equation 49 of BS8110-1  P = 0.45fcubd - Sum(Esses/100*A'*(fss - 0.45fcu))
        Dim bs As Length, d As Length : Dim gs As Double
        Dim D_b As Length, d_dash_b As Length, pb As Percentage, fcu As Stress, fss As Stress, fcc As Stress
        Dim NoOfCompBars As Integer, Comp_dash_Grade_Bars_Area As Double, K2 As Double, k1 As Double, leverArm As Double
        MuWhenNeutralAxisNotWithIn.value = k1 * fcu.value * bs.value * d.value * (d.value / 2 - K2 * d.value)
        For Ibar As Integer = 0 To NoOfCompBars
            MuWhenNeutralAxisNotWithIn.value = MuWhenNeutralAxisNotWithIn.value + pb.value * bs.value * d.value / 100 * (fss.value - fcc.value) * leverArm
        Next
        Dim xy As Double = MuWhenNeutralAxisNotWithIn.value / (fcu.value * bs.value * d.value ^ 2)
    End Function

    Public Function MuWhenNeutralAxisWithIn() As Moment
        'calc pu when neutral Axis is Within section  and compression steels are in tension - (equation 50 of BS8110-1)  P = (0.36(fy/ym)*(x/d)-0.16)*fcubd+ = Sum(Esses/100*A'*(fss - 0.45fcu))
        Dim bs As Length, d As Length : Dim fyd As Double
        Dim D_b As Length, d_dash_b As Length, pb As Percentage, fcu As Stress, fss As Stress, fcc As Stress
        Dim NoOfCompBars As Integer, Comp_dash_Grade_Bars_Area As Double, neutralAxisX As Length, x_d As Double, leverArm As Double
        MuWhenNeutralAxisWithIn.value = 0.36 * fcu.value * bs.value * d.value * neutralAxisX.value * (0.5 - 0.416 * neutralAxisX.value / d.value)
        For Ibar As Integer = 0 To NoOfCompBars
            MuWhenNeutralAxisWithIn.value = MuWhenNeutralAxisWithIn.value + pb.value * bs.value * d.value / 100 * (fss.value - fcc.value) * leverArm
        Next
        Dim xy As Double = MuWhenNeutralAxisWithIn.value / (fcu.value * bs.value * d.value ^ 2)
    End Function

    Public Function PeeUPure()

        Dim fck As Double, b As Length, d As Length, fcu As Stress, fss As Stress, Pc As Percentage
        Dim Pu As Double = 0.67 / fck * fcu.value * b.value * d.value
        Pu += Pc.value * b.value * d.value / 100 * (fss.value - 0.67 / fck * fcu.value)
        Return Pu
    End Function

    Public Shared Function MaxMinstrains(ByVal ePmax As Double, ByVal ePmin As Double)
        ePmax = 0.0035 : ePmin = 0.002
        ePmax = ePmax - 0.75 * ePmin
    End Function

    ''' <summary>
    ''' Gives the strain at depth dec from the compressed face, scaled linearly from the extreme
    ''' strain ePc over a neutral axis at depth k1·d. For example, ePc = 0.0035, k1 = 0.6 and dec/d
    ''' = 0.1 give 0.0035 × 0.5 / 0.6 ≈ 0.0029167. The result goes negative when k1 &lt; dec/d.
    ''' </summary>
    Public Shared Function epsilonOne(ByVal ePc As Double, ByVal k1 As Double, ByVal d As Length, ByVal dec As Length) As Double
        Dim dByD As Double = dec.value / d.value
        Dim ePs As Double = ePc * (k1 - dByD) / k1
        Return ePs
    End Function

    ''' <summary>
    ''' Gives the strain at distance dec from the far face, using the same linear profile as
    ''' epsilonOne. With ePc = 0.0035, k1 = 0.6 and dec/d = 0.1 it is 0.0035 × 0.3 / 0.6 = 0.00175.
    ''' It turns negative once k1 exceeds 1 - dec/d.
    ''' </summary>
    Public Shared Function epsilonTwo(ByVal ePc As Double, ByVal k1 As Double, ByVal d As Length, ByVal dec As Length) As Double
        Dim dByD As Double = dec.value / d.value
        Dim ePs As Double = ePc * (1 - dByD - k1) / k1
        Return ePs
    End Function

    ''' <summary>
    ''' Concrete block force: stress k·fck acting over width b and depth k1·d.
    ''' </summary>
    Public Shared Function CeeCee(ByVal k As Double, ByVal fck As Stress, ByVal b As Length, ByVal d As Length, ByVal k1 As Double) As Force
        Dim CC As Force : CC.value = k * fck.value * b.value * k1 * d.value
        Return CC
    End Function

    ''' <summary>
    ''' Steel force, with p1 taken as a percentage of the gross area b·d. For example, p1 = 1, b =
    ''' 300, d = 500 and f1 = 300 give 1500 × 300 = 450000.
    ''' </summary>
    Public Shared Function CeeEss(ByVal f1 As Stress, ByVal p1 As Percentage, ByVal b As Length, ByVal d As Length) As Force
        Dim CS As Force : CS.value = f1.value * p1.value / 100 * b.value * d.value
        Return CS
    End Function

    ''' <summary>
    ''' Same product as CeeEss, kept apart for the tension-side stress f2.
    ''' </summary>
    Public Shared Function TeeEss(ByVal f2 As Stress, ByVal p1 As Percentage, ByVal b As Length, ByVal d As Length) As Force
        Dim TS As Force : TS.value = f2.value * p1.value / 100 * b.value * d.value
        Return TS
    End Function

    ''' <summary>
    ''' Returns y for a given x by linear interpolation between neighbouring points of a flat x,y
    ''' array. x below or equal to the first abscissa returns the first y, and x above the last
    ''' returns the last y, so the result never extrapolates.
    ''' </summary>
    Public Shared Function InterpolatedValue(ByVal SingleDimArrayInXY As Double(), ByVal baseXVal As Double) As Double
        'this routine returns the Y ordinate for a corresponding X coordinate in the SDA - {(X1,Y1),..}
        'IMPORTANT NOTE: (base X-abscissa ValUES MUST BE INPUT IN INCREMENTING ORDER)
        'when the baseXVal is greater than the x abscissa extreme value, the y value is assumed as the extereme value

        Dim BaseValSlope As Double, BaseY As Double
        Dim Y As Integer
        ' The point count is half the array length. A 14-value array gives columns 0 to 6, that is
        ' 7 points, so the input must hold whole pairs.
        Dim MultiDimArrayInXY(1, (CType((UBound(SingleDimArrayInXY) + 1) / 2, Double) - 1)) As Double
        '-load SDA to MDA(1,y) 
        For k As Integer = 0 To UBound(MultiDimArrayInXY, 2)
            MultiDimArrayInXY(0, k) = SingleDimArrayInXY(Y)
            MultiDimArrayInXY(1, k) = SingleDimArrayInXY((Y + 1))
            Y += 2
        Next
        If baseXVal > MultiDimArrayInXY(0, UBound(MultiDimArrayInXY, 2)) Then
            InterpolatedValue = MultiDimArrayInXY(1, UBound(MultiDimArrayInXY, 2))
        Else
            For k As Integer = 0 To UBound(MultiDimArrayInXY, 2)
                If baseXVal <= MultiDimArrayInXY(0, k) Then

                    If k <> 0 Then
                        ' BaseValSlope holds dx/dy, so dividing the x distance by it gives the y
                        ' increment. On the stress–strain data, x = 0.001 falls in the second
                        ' segment and gives 0.001 × 288.70 / 0.0014435 ≈ 200.0.
                        BaseValSlope = (MultiDimArrayInXY(0, k) - MultiDimArrayInXY(0, (k - 1))) / (MultiDimArrayInXY(1, k) - MultiDimArrayInXY(1, (k - 1)))
                        '-calc interpolated y
                        BaseY = MultiDimArrayInXY(1, (k - 1)) + ((baseXVal - MultiDimArrayInXY(0, (k - 1))) / BaseValSlope)
                        InterpolatedValue = BaseY
                    Else
                        ' This branch is reached only when x is at or before the first abscissa.
                        BaseY = MultiDimArrayInXY(1, 0)
                        InterpolatedValue = BaseY
                    End If
                    '-exit for
                    Exit For
                End If
            Next
        End If

    End Function

    ''' <summary>
    ''' Follows the same steps as InterpolatedValue: pack the pairs into two rows, clamp x at both
    ''' ends, and interpolate linearly inside.
    ''' </summary>
    Public Shared Function InterpolatedValueAlternate(ByVal SingleDimArrayInXY As Double(), ByVal baseXVal As Double) As Double
        'this routine returns the Y ordinate for a corresponding X coordinate in the SDA - {(X1,Y1),..}
        'IMPORTANT NOTE: (base X-abscissa ValUES MUST BE INPUT IN INCREMENTING ORDER)
        'when the baseXVal is greater than the x abscissa extreme value, the y value is assumed as the extereme value

        Dim BaseValSlope As Double, BaseY As Double
        Dim Y As Integer
        Dim MultiDimArrayInXY(1, (CType((UBound(SingleDimArrayInXY) + 1) / 2, Double) - 1)) As Double
        '-load SDA to MDA(1,y) 
        For k As Integer = 0 To UBound(MultiDimArrayInXY, 2)
            MultiDimArrayInXY(0, k) = SingleDimArrayInXY(Y)
            MultiDimArrayInXY(1, k) = SingleDimArrayInXY((Y + 1))
            Y += 2
        Next
        If baseXVal > MultiDimArrayInXY(0, UBound(MultiDimArrayInXY, 2)) Then
            InterpolatedValueAlternate = MultiDimArrayInXY(1, UBound(MultiDimArrayInXY, 2))
        Else
            For k As Integer = 0 To UBound(MultiDimArrayInXY, 2)
                If baseXVal <= MultiDimArrayInXY(0, k) Then

                    If k <> 0 Then
                        BaseValSlope = (MultiDimArrayInXY(0, k) - MultiDimArrayInXY(0, (k - 1))) / (MultiDimArrayInXY(1, k) - MultiDimArrayInXY(1, (k - 1)))
                        '-calc interpolated y
                        BaseY = MultiDimArrayInXY(1, (k - 1)) + ((baseXVal - MultiDimArrayInXY(0, (k - 1))) / BaseValSlope)
                        InterpolatedValueAlternate = BaseY
                    Else
                        BaseY = MultiDimArrayInXY(1, 0)
                        InterpolatedValueAlternate = BaseY
                    End If
                    '-exit for
                    Exit For
                End If
            Next
        End If

    End Function

    ''' <summary>
    ''' Builds the design curve for the given steel and, when WriteToFile is set, plots it on a
    ''' 400×400 canvas named from fy. The plot goes into the current HTML output, with exact axis
    ''' ticks at each point and non-uniform scaling.
    ''' </summary>
    Public Shared Sub StressStrainCurves(ByVal fy As Stress, ByVal gs As Double, ByVal Es As Stress, ByVal WriteToFile As Boolean)
        'generates stress strain points for an HYSD grade steel and writes them to a file
        Dim IStressStrainCurve() As Double = StressStrainRelation(gs, fy, Es)
        If WriteToFile Then
            SimpleGraphMicroScale(IStressStrainCurve, "Fe" & CStr(fy.value), 400, 400, "Fe " & CStr(fy.value) & "Stress vs strain for fyd (" & CStr(Math.Round((fy.value / gs), 2)) & ")", True, True, False, False, True, "fe" & CStr(fy.value))

        End If
    End Sub

    ''' <summary>
    ''' Plots one flat x,y series on a canvas. It scales the data range into the canvas, draws two
    ''' axes from the origin, a labelled grid line for each point and a smooth curve through the
    ''' scaled points. With NewFile set, it also creates, titles and closes its own HTML file under
    ''' D:\ around the drawing.
    ''' </summary>
    Public Shared Sub SimpleGraphMicroScale(ByVal DataXY As Double(), ByVal canv As String, ByVal canW As Double, ByVal canH As Double, ByVal Header As String, ByVal AxisValuesXExact As Boolean, ByVal AxisValuesYExact As Boolean, ByVal NewFile As Boolean, ByVal ScaleUniform As Boolean, Optional ByVal NewCanvas As Boolean = True, Optional ByVal fileName As String = "")

        Dim stepX As Double, stepY As Double
        Dim p As Integer
        Dim NoOfPoints As Double, maxX As Double, maxY As Double, minX As Double, minY As Double
        Dim scaleX As Double, scaleY As Double

        ' The file has to be created and opened before the title row, and any canvas content, is
        ' written to it.
        If NewFile Then
            CreateHTML(fileName, "D:\")
            OpenHTML(fileName, "D:\")
            WriteHtmlTitleRow(Header, True)
        End If
        Dim Origin(1) As Double
        If NewCanvas Then HTMLCanvas(canv, canW, canH, "", "", "", "")
        Dim ScaledXY(UBound(DataXY)) As Double
        maxY = MaxOrdinate(DataXY, False)
        minY = MinOrdinate(DataXY, False)
        maxX = MaxOrdinate(DataXY, True)
        minX = MinOrdinate(DataXY, True)
        ' Non-uniform scaling fits each axis range into 75% of its canvas size. Uniform scaling
        ' uses the smaller of the two 80% fits for both axes, so the plot keeps its aspect. A zero
        ' x or y range makes the divisor zero here.
        If Not ScaleUniform Then
            scaleX = 0.75 * canW / (maxX - minX)
            scaleY = 0.75 * canH / (maxY - minY)
        Else
            scaleX = IIf(0.8 * canW / (maxX - minX) < 0.8 * canH / (maxY - minY), 0.8 * canW / (maxX - minX), 0.8 * canH / (maxY - minY))
            scaleY = scaleX
        End If
        ' The origin is placed so that minX lands at 15% of the width, leaving room for the y
        ' labels, and maxY lands 5% below the top. For example, canW = 400 puts minX at pixel 60.
        Origin(0) = -minX * scaleX + 0.15 * canW
        Origin(1) = maxY * scaleY + 0.05 * canH
        HTMLLineOrds2(canv, Origin(0), Origin(1), Origin(0) + scaleX * maxX, Origin(1), 1, "blue", 2, "5 1")
        HTMLLineOrds2(canv, Origin(0), Origin(1), Origin(0), Origin(1) - scaleY * maxY, 1, "blue", 2, "5 1")
        ' Without exact x values, ticks are evenly spaced at range / point count, so a 7-point
        ' series steps the x range by one seventh.
        If Not AxisValuesXExact Then
            NoOfPoints = (UBound(ScaledXY) + 1) / 2
            stepX = (maxX - minX) / NoOfPoints
        End If
        If Not AxisValuesYExact Then
            NoOfPoints = (UBound(ScaledXY) + 1) / 2
            stepY = (maxY - minY) / NoOfPoints
        End If
        p = 0
        ' Each pass converts one point to canvas pixels, with y flipped downward from the origin,
        ' and adds its y and x grid lines. These sit either at the data value or at the p/2-th
        ' even step.
        For p = 0 To UBound(ScaledXY) Step 2
            ScaledXY(p) = Origin(0) + DataXY(p) * scaleX
            ScaledXY(p + 1) = Origin(1) - DataXY(p + 1) * scaleY
            If Not AxisValuesYExact Then
                HTMLText(canv, Origin(0) - 0.15 * canW, Origin(1) - p / 2 * stepY * scaleY, Format(p / 2 * stepY, "###,##0.00"), "blue", "blue")
                HTMLLineOrds2(canv, Origin(0), Origin(1) - p / 2 * stepY * scaleY, Origin(0) + scaleX * maxX, Origin(1) - p / 2 * stepY * scaleY, 1, "blue", 0.5, "5 1")
            Else
                HTMLText(canv, Origin(0) - 0.15 * canW, ScaledXY(p + 1), Format(DataXY(p + 1), "###,##0.00"), "blue", "blue")
                HTMLLineOrds2(canv, Origin(0), ScaledXY(p + 1), Origin(0) + scaleX * maxX, ScaledXY(p + 1), 1, "blue", 0.5, "5 1")
            End If
            If Not AxisValuesXExact Then
                HTMLTextRotated(canv, Origin(0) + p / 2 * stepX * scaleX, Origin(1), Format(p / 2 * stepX, "###,##0.00000"), Math.PI / 2, "blue", "blue")
                HTMLLineOrds2(canv, Origin(0) + p / 2 * stepX * scaleX, Origin(1), Origin(0) + p / 2 * stepX * scaleX, Origin(1) - scaleY * maxY, 1, "blue", 0.5, "5 1")
            Else
                HTMLTextRotated(canv, ScaledXY(p), Origin(1), Format(DataXY(p), "###,##0.00000"), Math.PI / 2, "blue", "blue")
                HTMLLineOrds2(canv, ScaledXY(p), Origin(1), ScaledXY(p), Origin(1) - scaleY * maxY, 1, "blue", 0.5, "5 1")
            End If
        Next
        ' When the file is new, its title row already carries the header, so the canvas label is
        ' written only for drawing into existing output.
        If Not NewFile Then HTMLText(canv, Origin(0), 10, Header, "red", "blue")
        HTMLBezier2D(canv, ScaledXY, False, 1, False, "blue")
        ' The closing tags must be written before CloseHTMLFile, or the generated page is left
        ' unterminated.
        If NewFile Then
            WriteLine("</TABLE>")
            WriteLine("</BODY>")
            WriteLine("</HTML>")
            CloseHTMLFile()
        End If
    End Sub

    ''' <summary>
    ''' Draws several curves on one canvas. Each row of ICurvesData is one curve, given as a flat
    ''' x,y list. The first curve alone sets the canvas, scale, origin, axes and grid, and later
    ''' curves reuse them, so points outside the first curve's range fall outside the drawn grid.
    ''' Canvas coordinates are rounded to whole pixels.
    ''' </summary>
    Public Shared Sub SimpleGraphFixedAxes(ByVal ICurvesData(,) As Object, ByVal canv As String, ByVal canW As Double, ByVal canH As Double, ByVal Header As String, ByVal AxisValuesXExact As Boolean, ByVal AxisValuesYExact As Boolean, ByVal ScaleUniform As Boolean, ByVal PFRatio() As Double, ByVal DDRatio() As Double)

        Dim scaleX As Double, scaleY As Double
        Dim Legend As String
        Dim stepX As Double, stepY As Double
        Dim p As Integer, NoOfPoints As Integer, iCurve As Integer
        Dim maxX As Double, maxY As Double, minX As Double, minY As Double
        Dim Origin(1) As Double

        ' The legend gives one line per curve, taken from PFRatio and DDRatio at the same index,
        ' so both arrays need at least as many entries as ICurvesData has rows.
        For iCurve = 0 To UBound(ICurvesData)
            Legend = Legend & "Curve: " & CStr(iCurve + 1) & "~ p/fck = " & CStr(PFRatio(iCurve)) & "~ d`/D = " & CStr(DDRatio(iCurve)) & "<br/>"
        Next

        For iCurve = 0 To UBound(ICurvesData)
            ' A fresh curveXY and ScaledXY are declared on each pass, sized from the column count,
            ' so every curve must use the full row width of ICurvesData.
            Dim curveXY(UBound(ICurvesData, 2)) As Double
            For p = 0 To UBound(curveXY)
                curveXY(p) = ICurvesData(iCurve, p)
            Next
            Dim ScaledXY(UBound(curveXY)) As Double
            ' For later curves, scaleX, scaleY and Origin still hold the values set on the first
            ' pass.
            If Not (iCurve = 0) Then
                For p = 0 To UBound(ScaledXY) Step 2
                    ScaledXY(p) = Origin(0) + Math.Round(curveXY(p) * scaleX, 0)
                    ScaledXY(p + 1) = Math.Round(Origin(1), 0) - Math.Round(curveXY(p + 1) * scaleY, 0)
                Next
            Else
                HTMLCanvas(canv, canW, canH, "", "", "", Legend)
                maxY = MaxOrdinate(curveXY, False)
                minY = MinOrdinate(curveXY, False)
                maxX = MaxOrdinate(curveXY, True)
                minX = MinOrdinate(curveXY, True)
                If Not ScaleUniform Then
                    scaleX = 0.75 * canW / (maxX - minX)
                    scaleY = 0.75 * canH / (maxY - minY)
                Else
                    scaleX = IIf(0.8 * canW / (maxX - minX) < 0.8 * canH / (maxY - minY), 0.8 * canW / (maxX - minX), 0.8 * canH / (maxY - minY))
                    scaleY = scaleX
                End If
                Origin(0) = Math.Round(-minX * scaleX + 0.15 * canW, 0)
                Origin(1) = Math.Round(maxY * scaleY + 0.05 * canH, 0)
                HTMLLineOrds2(canv, Origin(0), Origin(1), Origin(0) + scaleX * maxX, Origin(1), 1, "blue", 2, "5 1")
                HTMLLineOrds2(canv, Origin(0), Origin(1), Origin(0), Origin(1) - scaleY * maxY, 1, "blue", 2, "5 1")
                If Not AxisValuesXExact Then
                    NoOfPoints = CInt((UBound(ScaledXY) + 1) / 2)
                    stepX = (maxX - minX) / NoOfPoints
                End If
                If Not AxisValuesYExact Then
                    NoOfPoints = CInt((UBound(ScaledXY) + 1) / 2)
                    stepY = (maxY - minY) / NoOfPoints
                End If
                p = 0
                For p = 0 To UBound(ScaledXY) Step 2
                    ScaledXY(p) = Math.Round(Origin(0) + curveXY(p) * scaleX, 0)
                    ScaledXY(p + 1) = Math.Round(Origin(1) - curveXY(p + 1) * scaleY, 0)
                    If Not AxisValuesYExact Then
                        HTMLText(canv, Origin(0) - 0.15 * canW, Origin(1) - p / 2 * stepY * scaleY, Format(p / 2 * stepY, "###,##0.00"), "blue", "blue")
                        HTMLLineOrds2(canv, Origin(0), Origin(1) - p / 2 * stepY * scaleY, Origin(0) + scaleX * maxX, Origin(1) - p / 2 * stepY * scaleY, 1, "blue", 0.5, "5 1")
                    Else
                        HTMLText(canv, Origin(0) - 0.15 * canW, ScaledXY(p + 1), Format(curveXY(p + 1), "###,##0.00"), "blue", "blue")
                        HTMLLineOrds2(canv, Origin(0), ScaledXY(p + 1), Origin(0) + scaleX * maxX, ScaledXY(p + 1), 1, "blue", 0.5, "5 1")
                    End If
                    If Not AxisValuesXExact Then
                        HTMLTextRotated(canv, Origin(0) + p / 2 * stepX * scaleX, Origin(1), Format(p / 2 * stepX, "###,##0.00"), Math.PI / 2, "blue", "blue")
                        HTMLLineOrds2(canv, Origin(0) + p / 2 * stepX * scaleX, Origin(1), Origin(0) + p / 2 * stepX * scaleX, Origin(1) - scaleY * maxY, 1, "blue", 0.5, "5 1")
                    Else
                        HTMLTextRotated(canv, ScaledXY(p), Origin(1), Format(curveXY(p), "###,##0.00"), Math.PI / 2, "blue", "blue")
                        HTMLLineOrds2(canv, ScaledXY(p), Origin(1), ScaledXY(p), Origin(1) - scaleY * maxY, 1, "blue", 0.5, "5 1")
                    End If
                Next
                ' After the loop, p is one step past the last point, so p/2 equals the point
                ' count. With evenly spaced ticks this draws the closing grid lines at the full
                ' data range.
                HTMLLineOrds2(canv, Origin(0), Origin(1) - p / 2 * stepY * scaleY, Origin(0) + scaleX * maxX, Origin(1) - p / 2 * stepY * scaleY, 1, "blue", 0.5, "5 1")
                HTMLLineOrds2(canv, Origin(0) + p / 2 * stepX * scaleX, Origin(1), Origin(0) + p / 2 * stepX * scaleX, Origin(1) - scaleY * maxY, 1, "blue", 0.5, "5 1")
                HTMLText(canv, Origin(0), 10, Header, "blue", "blue")
            End If
            ' Each curve is drawn after the setup for its pass, so the first curve is drawn over
            ' its own grid.
            HTMLBezier2D(canv, ScaledXY, False, 1, False, "blue")
        Next
    End Sub

#End Region
End Class
