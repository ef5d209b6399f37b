' Works out where a rectangular column's bars sit and, when asked, draws the section with its
' strain diagram and stress block on an HTML canvas. StressblockColumnNoGraph drives the work: it
' scales and outlines the section, calls colBarArrangementHTMLNoGraph to fill RebarCoords, passes
' those coordinates to getStressesAndStrains to get LNDSS, and then builds and plots a strain
' profile. colBarArrangementHTMLNoGraph places the four corner bars first, then the face bars, and
' adds inner layers when the perimeter is full. The placing routines share a ByRef BarID that
' marks the next free column of RebarCoords, so they must run in that order after RebarCoords has
' been sized. With GraphOn False, only the coordinates and the stress and strain data are
' produced.
Option Strict Off
Imports System.Math
Imports System.Xml.XPath
Imports Microsoft.Win32
Imports AEC.UnitSystems


Partial Public Class RCDesign

#Region "Column "
    ''' <summary>
    ''' Sets the bar layout, gets bar stresses and strains into LNDSS, and folds them into a strain
    ''' profile ordered by depth. When GraphOn is False all canvas output is skipped, but
    ''' RebarCoords and LNDSS are still filled. Column 1 of ReBars row 0 is read as a bar size.
    ''' </summary>
    Public Shared Sub StressblockColumnNoGraph(ByVal CanName As String, ByVal CanWth As Double, ByVal CanHt As Double,
                                               ByVal Xu As Length, ByVal k2 As Double, ByVal b As Length, ByVal d As Length, ByVal dc As Length,
                                               ByVal bDia As Length, ByVal minSp As Length,
                                               ByVal ReBars As Object(,), ByRef RebarCoords As Object(,), ByVal k1 As Double, ByVal ePc As Double,
                                               ByVal fy As Stress, ByVal gs As Double, ByVal Es As Stress, ByVal StressStrainDataSteel As Double(), ByRef LNDSS As Object(,),
                                               ByVal BarDistribution As Integer, ByVal GraphOn As Boolean)
        '
        ' Objective is to draw a column section
        '

        Dim CtoC, db As Length


        Dim EP(1) As Double
        Dim k As Integer
        Dim Protection(1) As Double

        ' db is the cover plus half the first bar size, which is the depth from the face to the
        ' bar centre. For example, dc 40 and a 20 bar give db 50, and with d 500 this gives CtoC
        ' 450, which is drawn below as the effective depth.
        db.value = dc.value + ReBars(0, 1) / 2
        CtoC.value = d.value - db.value

        'scale for b & d
        Dim SF, DimFactor As Double
        Dim O(1) As Double
        ' SF, O and Protection stay zero when drawing is off, and the arrangement routines only
        ' use them inside their own GraphOn checks.
        If GraphOn = True Then
            HTMLCanvas(CanName, CanWth, CanHt, "", "", "", "")
            ' Takes the smaller of two scales so that b fits in half of the canvas height and d in
            ' three quarters of it. For example, CanHt 400, b 300 and d 500 give 0.667 and 0.6, so
            ' SF is 0.6. Canvas width does not enter the scale.
            SF = IIf(CanHt * 0.5 / b.value < CanHt * 0.75 / d.value, CanHt * 0.5 / b.value, CanHt * 0.75 / d.value)
            O(0) = CanWth * 0.1
            O(1) = CanHt * 0.1
            DimFactor = 0.03 * CanHt
            'section - outline
            Dim CRS(7) As Double
            ' Corners run from the origin across b and then down d. So CRS(6) and CRS(7) give the
            ' corner at x of the origin and the far end of d.
            CRS(0) = O(0)
            CRS(1) = O(1)
            CRS(2) = O(0) + b.value * SF
            CRS(3) = O(1)
            CRS(4) = O(0) + b.value * SF
            CRS(5) = O(1) + d.value * SF
            CRS(6) = O(0)
            CRS(7) = O(1) + d.value * SF
            HTMLPolyline2D(CanName, CRS, True, 1.0, False, "blue", "blue")
            'overall dimn (b) external
            EP(0) = CRS(0)
            EP(1) = CRS(1) - 10
            HTMLDimension(EP, CanName, CanHt, DimFactor, b.value * SF, b.value,
                          textPosition.posCentre, True, 0)
            'overall dimn (d) external
            EP(0) = CRS(0) - 10
            EP(1) = CRS(1)
            ' 2*Atan(1) is pi/2, which turns the dimension for d to run vertically.
            HTMLDimension(EP, CanName, CanHt, DimFactor, d.value * SF, d.value, textPosition.posLeft, False, 2 * Atan(1.0))

            ' This corner is handed to the bar routines as LL. They plot each bar at LL(0)+x*SF
            ' and LL(1)-y*SF, so bar y is measured back from this edge.
            Protection(0) = CRS(6)
            Protection(1) = CRS(7)

        End If

        ' Must run before getStressesAndStrains, which receives the RebarCoords filled here.
        colBarArrangementHTMLNoGraph(CanName, SF, Protection, b, d, minSp, bDia, db, ReBars, BarDistribution, RebarCoords, GraphOn)

        'Showing cover on the drawing
        Dim MidPt(1) As Double
        Dim SPCoverLine(3) As Double
        If GraphOn = True Then
            ' The strain diagram sits 50 canvas units to the right of the section. The line drawn
            ' next is its zero-strain axis, running from the top face down to the effective depth.
            MidPt(0) = 50
            SPCoverLine(0) = O(0) + b.value * SF + MidPt(0)
            SPCoverLine(1) = O(1)
            SPCoverLine(2) = O(0) + b.value * SF + MidPt(0)
            SPCoverLine(3) = O(1) + CtoC.value * SF
            HTMLPolyline2D(CanName, SPCoverLine, False, 1.0, False, "blue", "blue")
        End If


        'Section Stress Diagram 
        getStressesAndStrains(k1, ePc, d, db, fy, gs, Es, ReBars, RebarCoords,
                              StressStrainDataSteel, LNDSS)

        ' make array for highest compression and tension stress to material
        Dim SecStressStrain(2, UBound(LNDSS, 2) + 1)
        ' Column 0 is the extreme compression fibre, with strain 0.0035 at depth 0. The later
        ' columns take the LNDSS columns in reverse order, so the array has one more column than
        ' LNDSS.
        SecStressStrain(0, 0) = 0.0035
        SecStressStrain(1, 0) = 0

        For k = 0 To UBound(LNDSS, 2)
            ' Entries shallower than Xu keep the LNDSS row 3 value, and deeper ones are negated,
            ' so the sign shows which side of the neutral axis the bar lies on. Row 1 keeps the
            ' depth and row 2 keeps LNDSS row 4.
            If LNDSS(0, UBound(LNDSS, 2) - k) < Xu.value Then
                SecStressStrain(0, k + 1) = LNDSS(3, UBound(LNDSS, 2) - k)
                SecStressStrain(1, k + 1) = LNDSS(0, UBound(LNDSS, 2) - k)
                SecStressStrain(2, k + 1) = LNDSS(4, UBound(LNDSS, 2) - k)
            Else
                SecStressStrain(0, k + 1) = -1 * LNDSS(3, UBound(LNDSS, 2) - k)
                SecStressStrain(1, k + 1) = LNDSS(0, UBound(LNDSS, 2) - k)
                SecStressStrain(2, k + 1) = LNDSS(4, UBound(LNDSS, 2) - k)
            End If
        Next

        'Actual Section Stress & Strain Diagram
        'fixing the order of the data to first dimension (0 - 3)
        sortDoubleDimensionArrayAscendingFirstDimensionSecondIndex(SecStressStrain, SecStressStrain, True, 1)

        ' The envelope drawn below joins only the first and last columns, so it relies on the sort
        ' above having put them in order.
        If GraphOn = True Then
            'Pts on Stress Strain Diagram
            For k = 0 To UBound(SecStressStrain, 2)
                SPCoverLine(0) = O(0) + b.value * SF + MidPt(0)
                SPCoverLine(1) = O(1) + SecStressStrain(1, k) * SF
                ' Strain is scaled at 10000 canvas units per unit strain, and positive values are
                ' drawn leftward from the axis, so 0.0035 becomes a 35-unit tick. Depth uses the
                ' section scale SF.
                SPCoverLine(2) = SPCoverLine(0) - SecStressStrain(0, k) * 10000
                SPCoverLine(3) = SPCoverLine(1)

                'Drawing of the pts
                If Not k = 0 Then
                    ' After the sort, column 0 is drawn magenta and every other column red.
                    HTMLPolyline2D(CanName, SPCoverLine, False, 1.0, False, "", "red")
                Else
                    HTMLPolyline2D(CanName, SPCoverLine, False, 1.0, False, "", "magenta")
                End If
            Next

            'envelope of the stress strain diagram
            SPCoverLine(0) = O(0) + b.value * SF + MidPt(0) - SecStressStrain(0, 0) * 10000
            SPCoverLine(1) = O(1) + SecStressStrain(1, 0) * SF
            SPCoverLine(2) = O(0) + b.value * SF + MidPt(0) - SecStressStrain(0, UBound(SecStressStrain, 2)) * 10000
            SPCoverLine(3) = O(1) + SecStressStrain(1, UBound(SecStressStrain, 2)) * SF
            HTMLPolyline2D(CanName, SPCoverLine, False, 1.0, False, "blue", "blue")

            'dimension of Xu
            SPCoverLine(0) = O(0) + b.value * SF + MidPt(0) / 2
            SPCoverLine(1) = O(1)
            ' Xu is measured down from the top face, halfway across the gap to the strain axis.
            HTMLDimension(SPCoverLine, CanName, CanHt, DimFactor, Xu.value * SF, Round(Xu.value, 0),
                          textPosition.posRight, False, 2 * Atan(1.0))

            ' Doubling the gap to 100 moves the stress block to the right of the strain diagram.
            MidPt(0) = 2 * MidPt(0)

            'Plotting of the stress block region
            Dim Curve1(5), TForm(1) As Double
            Curve1(0) = O(0) + b.value * SF + MidPt(0)
            Curve1(1) = O(1)
            ' The block width of 0.446*b*SF is a drawing width only, labelled 0.446*fck. Its flat
            ' part covers 0.43*Xu and the curve below covers the remaining 0.57*Xu, so the two add
            ' up to Xu.
            Curve1(2) = Curve1(0) + 0.446 * b.value * SF
            Curve1(3) = O(1)
            Curve1(4) = Curve1(2)
            Curve1(5) = O(1) + 0.43 * Xu.value * SF
            HTMLPolyline2D(CanName, Curve1, False, 1.0, False, "blue", "blue")
            'dimension of 0.446*fck
            TForm(0) = Curve1(0)
            TForm(1) = Curve1(1) - 10
            HTMLDimension(TForm, CanName, CanHt, DimFactor, 0.446 * b.value * SF, "0.446*fck",
                          textPosition.posRight, True, 0)
            'dimension of 0.43*Xu
            TForm(0) = Curve1(2) + 10
            TForm(1) = Curve1(3)
            HTMLDimension(TForm, CanName, CanHt, DimFactor, 0.43 * Xu.value * SF, Round(0.43 * Xu.value, 0),
                          textPosition.posRight, False, 2 * Atan(1.0))

            'Curve-2
            Dim ControlPt0(1), ControlPt1(1), TextPoint(1) As Double
            ControlPt0(0) = Curve1(4)
            ControlPt0(1) = Curve1(5)
            ControlPt1(0) = Curve1(0)
            ControlPt1(1) = O(1) + Xu.value * SF
            ' The middle argument is the midpoint of the curve's two ends, offset by 15 and 10
            ' units. It shapes the bend from the end of the flat part to depth Xu on the axis.
            TextPoint(0) = (ControlPt0(0) + ControlPt1(0)) / 2 + 15
            TextPoint(1) = (ControlPt0(1) + ControlPt1(1)) / 2 + 10
            HTMLQuadraticCurve(CanName, ControlPt0, TextPoint, ControlPt1)
            'dimension of 0.57*Xu
            TForm(0) = ControlPt0(0) + 10
            TForm(1) = ControlPt0(1)
            HTMLDimension(TForm, CanName, CanHt, DimFactor, 0.57 * Xu.value * SF, Round(0.57 * Xu.value, 0),
                          textPosition.posRight, False, 2 * Atan(1.0))

            'axial line in stress block
            Dim SLN(3) As Double
            SLN(0) = ControlPt1(0)
            SLN(1) = ControlPt1(1)
            SLN(2) = O(0) + b.value * SF + MidPt(0)
            SLN(3) = O(1)
            HTMLPolyline2D(CanName, SLN, False, 1.0, False, "blue", "blue")
            'axial force line

            SLN(0) = O(0) + b.value * SF + MidPt(0)
            ' This line runs along the axis from the neutral-axis depth Xu down to the effective
            ' depth CtoC.
            SLN(1) = O(1) + Xu.value * SF
            SLN(2) = SLN(0)
            SLN(3) = O(1) + CtoC.value * SF
            HTMLPolyline2D(CanName, SLN, False, 1.0, False, "blue", "blue")
            ' dimension of effective depth
            TForm(0) = O(0) + 30
            TForm(1) = O(1)
            HTMLDimension(TForm, CanName, CanHt, DimFactor, CtoC.value * SF, Round(CtoC.value, 0), textPosition.posRight,
                          False, 2 * Atan(1.0))

            'dimension of k2 * Xu.value
            TForm(0) = O(0) + b.value * SF + 0.8 * MidPt(0)
            TForm(1) = O(1)
            ' The compression resultant lies at depth k2*Xu. The next dimension gives the lever
            ' arm LA as CtoC minus k2*Xu: CtoC 450, k2 0.42 and Xu 200 give 84 and LA 366.
            HTMLDimension(TForm, CanName, CanHt, DimFactor, k2 * Xu.value * SF, Round(k2 * Xu.value, 0),
                          textPosition.posRight, False, 2 * Atan(1.0))

            TForm(0) = O(0) + b.value * SF + 0.8 * MidPt(0)
            TForm(1) = O(1) + k2 * Xu.value * SF
            HTMLDimension(TForm, CanName, CanHt, DimFactor, (CtoC.value - k2 * Xu.value) * SF,
                          "LA: " & Round(CtoC.value - k2 * Xu.value, 0),
                          textPosition.posRight, False, 2 * Atan(1.0))

            'compression direction arrow
            TForm(0) = SLN(0) + b.value * SF
            TForm(1) = O(1) + CtoC.value * SF
            AddArrow(TForm, CanName, Direction.Right, b.value * SF, 2 * Atan(1.0), 0.05 * CanWth)
            'compression force direction arrow
            TForm(0) = O(0) + b.value * SF + MidPt(0)
            TForm(1) = O(1) + k2 * Xu.value * SF
            ' 6*Atan(1) is 3pi/2, while the arrow above uses pi/2.
            AddArrow(TForm, CanName, Direction.Left, b.value * SF, 6 * Atan(1.0), 0.05 * CanWth)


            Dim ConcreteCover(3) As Double
            ' Draws a horizontal line at the neutral-axis depth Xu, from canvas x 0 to 2*b*SF,
            ' across the section and the diagrams.
            ConcreteCover(0) = 0
            ConcreteCover(1) = O(1) + Xu.value * SF
            ConcreteCover(2) = 2 * b.value * SF
            ConcreteCover(3) = O(1) + Xu.value * SF
            HTMLPolyline2D(CanName, ConcreteCover, True, 1.0, False, "blue", "blue")

        End If
    End Sub
    ''' <summary>
    ''' Sizes RebarCoords to the total bar count and fills it. Corners go first. Then face bars go
    ''' on the outer ring when they fit there; otherwise full outer faces are placed and inner
    ''' layers are added until the rest are placed or no space is left. BarDistribution picks how
    ''' the perimeter bars split between the two face pairs.
    ''' </summary>
    Public Shared Sub colBarArrangementHTMLNoGraph(ByVal CN As String, ByVal SFx As Double,
                                              ByVal LL() As Double, ByVal b As Length, ByVal d As Length,
                                              ByVal minSp As Length, ByVal bDia As Length, ByVal dec As Length, ByVal ReBars As Object(,),
                                              ByVal BarDistribution As Integer, ByRef RebarCoords As Object(,),
                                              ByVal GraphON As Boolean)
        '
        'The principle is to first fill the corners with the compression reinforcement
        '. then add the tension reinforcement
        '. then layer up bars on the long and short side in above compression and below tension 
        ' layer if necessary
        '. finally Provide reinforcement in the middle as required/ in the centre

        'variables
        Dim BarID As Integer
        Dim BAQty As Integer
        Dim reCorner As Integer = 1
        Dim ShSQty, LSQTY, BarQty As Integer
        ' Counts the bars that fit between the corners along b and along d at a pitch of minSp
        ' plus bar size, less one. With b 300, d 500, dec 50, minSp 25 and size 16: Fix(200/41)-1
        ' is 3 and Fix(400/41)-1 is 8, so BAQty is 22 spare perimeter positions.
        LSQTY = Fix((b.value - 2 * dec.value) / (minSp.value + ReBars(0, 1))) - 1
        ShSQty = Fix((d.value - 2 * dec.value) / (minSp.value + ReBars(0, 1))) - 1
        BAQty = 2 * (LSQTY + ShSQty)

        'Number of bars to be provided
        BarQty = 0
        Dim i As Integer
        For i = 0 To UBound(ReBars, 1)
            ' Column 0 of each ReBars row is a count. BarQty must be at least 4, because the
            ' corner step always writes four columns.
            BarQty += ReBars(i, 0)
        Next i

        ' Each column holds a face code in row 0, x from the left face in row 1, y in row 2 and
        ' the bar size in row 3. BarID starts at 0, and each placing routine advances it ByRef to
        ' the next free column.
        ReDim Preserve RebarCoords(3, BarQty - 1)

        'Placing corner bars
        Call DrawColBarsOnCornersNoGraph(CN, LL, SFx, b, d, dec, reCorner, LSQTY, ReBars, RebarCoords, BarID, GraphON)

        'short side and the long side bars
        If Not BarQty - 4 > BAQty Then
            'Placing short sides bars
            If BarDistribution = 1 Then
                'Dividing Bars distribution between long side and Short side evenly
                ShSQty = IIf((BarQty - 4 - 2 * LSQTY) / 2 > 0, (BarQty - 4 - 2 * LSQTY) / 2, 0)
                ' ShSQty takes what is left after LSQTY bars go on each face, never below zero,
                ' and LSQTY is then recomputed from it. For example, BarQty 12 and LSQTY 3 give
                ' ShSQty 1 and LSQTY 3. Assigning these Double results to Integer rounds halves to
                ' even under Option Strict Off.
                LSQTY = (BarQty - 4 - 2 * ShSQty) / 2
            ElseIf BarDistribution = 2 Then
                'Placing all bars on Short side and putting 2 extra bars to make the bars in pairs
                LSQTY = IIf((BarQty - 4 - 2 * ShSQty) / 2 > 0, (BarQty - 4 - 2 * ShSQty) / 2, 0)
                ' This mirrors mode 1 with ShSQty taken first. With ShSQty 8 and BarQty 12,
                ' (8-16)/2 is negative, so LSQTY is 0 and ShSQty is 4.
                ShSQty = (BarQty - 4 - 2 * LSQTY) / 2
            Else
                'Placing all bars on Short side
                LSQTY = IIf(System.Math.Round((BarQty - 4) / 4) <= LSQTY, System.Math.Round((BarQty - 4) / 4), LSQTY)
                ShSQty = (BarQty - 4 - 2 * LSQTY) / 2
            End If
            ' The short side routine places LSQTY bars on each of the two faces that run along b.
            Call DrawColBarsOnShortSideNoGraph(CN, LL, SFx, b, d, dec, reCorner, LSQTY, ReBars, RebarCoords, BarID, minSp,
                                         GraphON)
            'Placing long sides bars
            Call DrawColBarsOnLongSideNoGraph(CN, LL, SFx, b, d, dec, reCorner, ShSQty, ReBars, RebarCoords, BarID, minSp,
                                        GraphON)
        Else
            'Front Layers
            If LSQTY > 0 Then Call DrawColBarsOnShortSideNoGraph(CN, LL, SFx, b, d, dec, reCorner, LSQTY, ReBars, RebarCoords,
                                                                 BarID, minSp, GraphON)
            ' When the perimeter is full, each outer face first takes its full capacity before
            ' inner layers are tried.
            If ShSQty > 0 Then Call DrawColBarsOnLongSideNoGraph(CN, LL, SFx, b, d, dec, reCorner, ShSQty, ReBars, RebarCoords,
                                                                 BarID, minSp, GraphON)
            Dim BarResidual As Integer
            ' BarID now equals the number of bars placed, so the difference is the number still
            ' needing a position.
            If BarID < BarQty Then
                BarResidual = BarQty - BarID
                Do
                    reCorner += 1
                    ' Each inner layer moves in by one more cover step. Its capacity uses b minus
                    ' 2*(reCorner+1)*dec without the minus one, and it is capped at half the
                    ' residual because bars go in pairs on opposite faces.
                    LSQTY = IIf(Fix((b.value - 2 * (reCorner + 1) * dec.value) / (minSp.value + ReBars(0, 1))) <= 0, 0, Fix((b.value - 2 * (reCorner + 1) * dec.value) / (minSp.value + ReBars(0, 1))))
                    LSQTY = Math.Min(LSQTY, BarResidual \ 2)
                    If Not LSQTY = 0 Then Call DrawColBarsOnShortSideNoGraph(CN, LL, SFx, b, d, dec, reCorner, LSQTY, ReBars, RebarCoords,
                                                                       BarID, minSp, GraphON)
                    ShSQty = IIf(Fix((d.value - 2 * (reCorner + 1) * dec.value) / (minSp.value + ReBars(0, 1))) <= 0, 0, Fix((d.value - 2 * (reCorner + 1) * dec.value) / (minSp.value + ReBars(0, 1))))
                    ' The long faces take only what the short faces left. With a residual of 5,
                    ' LSQTY can be at most 2 and ShSQty is (5-4)\2, which is 0, leaving a residual
                    ' of 1. The next pass then finds both counts zero, shows the message and
                    ' stops.
                    ShSQty = Math.Min(ShSQty, (BarResidual - 2 * LSQTY) \ 2)
                    If Not ShSQty = 0 Then Call DrawColBarsOnLongSideNoGraph(CN, LL, SFx, b, d, dec, reCorner, ShSQty, ReBars, RebarCoords,
                                                                       BarID, minSp, GraphON)
                    ' Leaves the loop when neither pair can take a bar, which also ends a leftover
                    ' odd bar instead of looping forever.
                    If LSQTY <= 0 And ShSQty <= 0 Then
                        MsgBox("Section can not accommodate balance " & BarResidual & " bars; needs to increase the size")
                        Exit Do
                    End If
                    BarResidual = BarResidual - 2 * (LSQTY + ShSQty)
                Loop While Not BarResidual = 0
            End If
        End If

    End Sub
    ''' <summary>
    ''' Writes the four corner bars with the first ReBars size, at cover dec from each face. They go
    ''' in the order (dec,dec), (b-dec,dec), (b-dec,d-dec), (dec,d-dec), with face codes 0 to 3.
    ''' </summary>
    Public Shared Sub DrawColBarsOnCornersNoGraph(ByVal CN As String, ByVal LL() As Double, ByVal SFx As Double,
                                  ByVal b As Length, ByVal d As Length, ByVal dec As Length,
                                  ByVal re As Integer, ByVal Bnr As Integer, ByVal ReBars As Object(,),
                                  ByRef RebarCoords As Object(,), ByRef BarID As Integer,
                                  ByVal GraphOn As Boolean)

        Dim StPt(1) As Double
        Dim rad As Double

        RebarCoords(0, BarID) = 0
        RebarCoords(1, BarID) = dec.value
        RebarCoords(2, BarID) = dec.value
        RebarCoords(3, BarID) = ReBars(0, 1)

        BarID += 1

        If GraphOn = True Then
            StPt(0) = LL(0) + dec.value * SFx
            StPt(1) = LL(1) - dec.value * SFx
            ' The radius is half the bar size times the scale. 8*Atan(1) is 2pi, so each arc is a
            ' full filled circle.
            rad = ReBars(0, 1) / 2 * SFx
            HTMLArc(CN, StPt, rad, 0, 8 * Atan(1.0), True, 1.0, True, "red")
        End If

        RebarCoords(0, BarID) = 1
        RebarCoords(1, BarID) = b.value - dec.value
        RebarCoords(2, BarID) = dec.value
        RebarCoords(3, BarID) = ReBars(0, 1)

        BarID += 1

        If GraphOn = True Then
            StPt(0) = LL(0) + (b.value - dec.value) * SFx
            StPt(1) = LL(1) - dec.value * SFx
            HTMLArc(CN, StPt, rad, 0, 8 * Atan(1.0), True, 1.0, True, "red")
        End If

        RebarCoords(0, BarID) = 2
        RebarCoords(1, BarID) = b.value - dec.value
        RebarCoords(2, BarID) = d.value - dec.value
        RebarCoords(3, BarID) = ReBars(0, 1)

        BarID += 1

        If GraphOn = True Then
            StPt(0) = LL(0) + (b.value - dec.value) * SFx
            StPt(1) = LL(1) - (d.value - dec.value) * SFx
            HTMLArc(CN, StPt, rad, 0, 8 * Atan(1.0), True, 1.0, True, "red")
        End If

        RebarCoords(0, BarID) = 3
        RebarCoords(1, BarID) = dec.value
        RebarCoords(2, BarID) = d.value - dec.value
        RebarCoords(3, BarID) = ReBars(0, 1)

        BarID += 1

        If GraphOn = True Then
            StPt(0) = LL(0) + dec.value * SFx
            StPt(1) = LL(1) - (d.value - dec.value) * SFx
            HTMLArc(CN, StPt, rad, 0, 8 * Atan(1.0), True, 1.0, True, "red")
        End If

    End Sub

    ''' <summary>
    ''' Places Bnr bars on the face at y = re*dec and Bnr bars on the face at d-dec, working inward
    ''' along b from the corners. The size comes from the last ReBars row. Bnr is ByVal, so reducing
    ''' it here does not change the caller's count.
    ''' </summary>
    Public Shared Sub DrawColBarsOnShortSideNoGraph(ByVal CN As String, ByVal LL() As Double, ByVal SFx As Double,
                                           ByVal b As Length, ByVal d As Length, ByVal dec As Length, ByVal re As Integer,
                                           ByVal Bnr As Integer,
                                           ByVal ReBars As Object(,), ByRef RebarCoords As Object(,), ByRef BarID As Integer,
                                           ByVal minSp As Length, ByVal GraphON As Boolean)

        Dim CL As Integer
        Dim TopBarRadius, rad As Double

        Dim PC As Integer

        Dim PP1(1), PP2(1) As Double
        Dim CL1 As Integer

        CL1 = Bnr
        ' Despite its name, this holds a bar size, which is halved below for the drawn radius and
        ' also used in the pitch.
        TopBarRadius = ReBars(UBound(ReBars, 1), 1)

        ' An odd count puts one bar at mid-width b/2 and leaves an even number for mirrored pairs.
        ' This mid bar sits at y = dec whatever re is.
        If Bnr Mod 2 = 0 Then
            'do nothing
        Else
            If GraphON = True Then
                PP1(0) = LL(0) + b.value / 2 * SFx
                PP1(1) = LL(1) - dec.value * SFx
                rad = TopBarRadius / 2 * SFx
                HTMLArc(CN, PP1, rad, 0, 8 * Atan(1.0), True, 1.0, True, "red")
            End If

            RebarCoords(0, BarID) = 0
            RebarCoords(1, BarID) = b.value / 2
            RebarCoords(2, BarID) = dec.value
            RebarCoords(3, BarID) = TopBarRadius

            BarID += 1

            Bnr = Bnr - 1

        End If


        If Bnr > 1 Then

            ' Step 2 runs Bnr/2 times. Pair CL sits at dec + (minSp + size)*CL from each side, so
            ' dec 50, minSp 25 and size 16 give x 91 and b-91, then 132 and b-132. CL starts at 0
            ' from its declaration.
            For PC = 0 To Bnr - 1 Step 2

                CL = CL + 1

                If GraphON = True Then

                    rad = TopBarRadius / 2 * SFx

                    PP1(0) = LL(0) + (dec.value + (minSp.value + TopBarRadius) * CL) * SFx
                    ' re moves inner layers inward by whole multiples of dec.
                    PP1(1) = LL(1) - re * dec.value * SFx

                    PP2(0) = LL(0) + (b.value - dec.value - (minSp.value + TopBarRadius) * CL) * SFx
                    PP2(1) = LL(1) - re * dec.value * SFx

                    HTMLArc(CN, PP1, rad, 0, 8 * Atan(1.0), True, 1.0, True, "red")

                    HTMLArc(CN, PP2, rad, 0, 8 * Atan(1.0), True, 1.0, True, "red")

                End If

                RebarCoords(0, BarID) = 0
                RebarCoords(1, BarID) = dec.value + (minSp.value + TopBarRadius) * CL
                RebarCoords(2, BarID) = re * dec.value
                RebarCoords(3, BarID) = TopBarRadius

                BarID += 1

                RebarCoords(0, BarID) = 0
                RebarCoords(1, BarID) = b.value - dec.value - (minSp.value + TopBarRadius) * CL
                RebarCoords(2, BarID) = re * dec.value
                RebarCoords(3, BarID) = TopBarRadius


                BarID += 1

            Next

        End If

        'Bottom
        Bnr = CL1

        ' Bnr was restored from CL1 just above, so the bottom face gets the same count as the top.
        If Bnr Mod 2 = 0 Then

        Else

            If GraphON = True Then
                PP1(0) = LL(0) + b.value / 2 * SFx
                PP1(1) = LL(1) - (d.value - dec.value) * SFx
                rad = ReBars(UBound(ReBars, 1), 1) / 2 * SFx
                HTMLArc(CN, PP1, rad, 0, 8 * Atan(1.0), True, 1.0, True, "red")
            End If

            RebarCoords(0, BarID) = 2
            RebarCoords(1, BarID) = b.value / 2
            RebarCoords(2, BarID) = d.value - dec.value
            RebarCoords(3, BarID) = ReBars(UBound(ReBars, 1), 1)

            BarID += 1

            Bnr = Bnr - 1

        End If

        ' Without this reset, the bottom pairs would continue the offsets from the last top pair.
        CL = 0

        If Bnr > 1 Then

            For PC = 0 To Bnr - 1 Step 2

                CL = CL + 1

                If GraphON = True Then

                    rad = TopBarRadius / 2 * SFx

                    PP1(0) = LL(0) + (dec.value + (minSp.value + TopBarRadius) * CL) * SFx
                    PP1(1) = LL(1) - (d.value - dec.value) * SFx

                    PP2(0) = LL(0) + (b.value - dec.value - (minSp.value + TopBarRadius) * CL) * SFx
                    PP2(1) = LL(1) - (d.value - dec.value) * SFx

                    HTMLArc(CN, PP1, rad, 0, 8 * Atan(1.0), True, 1.0, True, "red")

                    HTMLArc(CN, PP2, rad, 0, 8 * Atan(1.0), True, 1.0, True, "red")

                End If

                ' Bottom bars carry face code 2 and stay at d-dec for every value of re.
                RebarCoords(0, BarID) = 2
                RebarCoords(1, BarID) = (dec.value + (minSp.value + TopBarRadius) * CL)
                RebarCoords(2, BarID) = d.value - dec.value
                RebarCoords(3, BarID) = ReBars(UBound(ReBars, 1), 1)


                BarID += 1

                RebarCoords(0, BarID) = 2
                RebarCoords(1, BarID) = (b.value - dec.value - (minSp.value + TopBarRadius) * CL)
                RebarCoords(2, BarID) = d.value - dec.value
                RebarCoords(3, BarID) = ReBars(UBound(ReBars, 1), 1)
                BarID += 1

            Next

        End If

    End Sub
#End Region
    
    End Class
