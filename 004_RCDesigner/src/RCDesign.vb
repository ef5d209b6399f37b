Imports System.Math
Imports System.IO

Partial Public Class RCDesign


    Public Shared fileName As StreamWriter


    Public Const strFilePath As String = "C:\TestXML.xml"


#Region "Functions"


    ''' <summary>
    ''' This function is depicting the Equation: Y = W/ ( S^e ) ( X^e ) to be solved for
    ''' </summary>
    ''' <param name="W">Factor determining the Rate</param>
    ''' <param name="Spread">Length of spread in (m)</param>
    ''' <param name="e">Exponent</param>
    ''' <param name="X">Horizontal distance at which Y is required in (m)</param>
    ''' <returns>Value of Y</returns>
    ''' <remarks>Returns Y</remarks>
    Public Shared Function EqHx(ByVal W As Double, ByVal Spread As Double, ByVal e As Double, ByVal X As Double)
        Dim factor As Double
        ' At X = Spread the result is exactly W. For example W = 10, Spread = 2, e = 2, X = 1
        ' gives factor 2.5 and Y = 2.5.
        factor = W / (Spread ^ e)
        Return factor * (X ^ e)
    End Function


    ''' <summary>
    ''' This function is depicting the area and centroid of equation: Y = W/ ( S^e ) ( X^e ); adds to the moment and force
    ''' of the section so that BM , SF and DEF could be caculated.
    ''' </summary>
    ''' <param name="W">Factor determining the Rate</param>
    ''' <param name="s">Length of spread in (m)</param>
    ''' <param name="e">Exponent</param>
    ''' <param name="X">Horizontal distance at which moments are calculated</param>
    ''' <param name="dX">Incrementing distance at which moments are to be calculated</param>
    ''' <param name="Area">Area under the graph between X and X+dx then added all together</param>
    ''' <param name="Centroid">Center of Gravity of each area taking moments about the origin of length</param>
    ''' <param name="Rate">The rate of spread is "Asscending "</param>
    ''' <param name="MidStrip">The height of the mid strip area containted between X and X+dx</param>
    Public Shared Function CalculateEquationAreaMoments(ByVal W As Double, ByVal s As Double, ByVal e As Double, ByVal X As Double, ByVal dX As Double, ByRef Area As Double, ByRef Centroid As Double, ByVal Rate As Rate, ByRef MidStrip As Double)
        Dim Factor, EndArea, StartArea As Double
        Dim EndMoment, StartMoment As Double
        Dim EndCentroid, StartCentroid As Double
        Dim Y1, Y2 As Double
        ' ^ binds tighter than /, so this is W / (s^e). At x = s the curve therefore equals W.
        Factor = W / s ^ e
        If Rate = RCDesign.Rate.Increasing Then 'Asscending Rate

            Y1 = Factor * X ^ e                             'Factor for X
            Y2 = Factor * (X + dX) ^ e                      'Factor for X + dx

            ' At X = 0 both integrals are 0, and dividing them would give 0/0. This branch sets
            ' them directly instead.
            If X = 0 Then                                   'When at the origin
                StartArea = 0
                StartMoment = 0
                StartCentroid = 0
            Else
                ' These are the integrals of Factor·x^e from 0 to X. For example Factor = 1, e =
                ' 1, X = 2 gives area 2, moment 8/3 and centroid 4/3, which is two thirds of X as
                ' expected for a triangle.
                StartArea = Factor * X ^ (e + 1) / (e + 1)   'Area of equation between 0 and X
                StartMoment = Factor * X ^ (e + 2) / (e + 2) 'Fist moment of equation between 0 and X
                StartCentroid = StartMoment / StartArea      'Centroid of the area between 0 and X
            End If


            EndArea = Factor * (X + dX) ^ (e + 1) / (e + 1)   'Area of equation between 0 and X + dX
            EndMoment = Factor * (X + dX) ^ (e + 2) / (e + 2) 'First moment between 0 and X + dX
            EndCentroid = EndMoment / EndArea                 'Area between X + dX

            Area = EndArea - StartArea                        'Area of Strip
            ' The strip is treated as a trapezoid with height Y1 at X and Y2 at X + dX. The result
            ' is the horizontal distance of its centroid from X, not a height. For example Y1 = 0
            ' and Y2 = 1 gives 2·dX/3.
            MidStrip = dX / 3 * (2 * Y2 + Y1) / (Y2 + Y1)     'Height of the strip
            Centroid = (EndMoment - StartMoment) / Area       'Centroid of strip

        Else 'Descending Rate( Start Dynamic Equation - Equation at X )

            Y2 = Factor * (s - (X + dX)) ^ e                                            'Y2 Factor at lenth X + dx
            ' A descending load is handled as the ascending curve mirrored about s. The integrals
            ' run from the point back to the far end, s - (X + dX), and the difference gives the
            ' strip.
            EndArea = Factor * (s - (X + dX)) ^ (e + 1) / (e + 1)                         'Area of equation between 0 and X + dX
            EndMoment = Factor * (s - (X + dX)) ^ (e + 2) / (e + 2)                       'Moment of equation between 0 and X + dX

            ' When X + dX reaches s both integrals are 0. The centroid then falls to the end point
            ' s instead of dividing 0 by 0.
            If EndMoment <> 0 And EndArea <> 0 Then                                     'This condtion is checked to reduce error
                EndCentroid = EndMoment / EndArea                                       'Center of gravity of area between 0 and X + Dx
                ' The mirrored integral measures the centroid from s, so it is converted back to a
                ' distance from the origin.
                EndCentroid = s - EndCentroid                                             'Center of gravity is subtracted from total length so that is now between 0 and X + dx
            Else
                EndCentroid = 0
                EndCentroid = s - EndCentroid
            End If

            Y1 = Factor * (s - X) ^ e                                                           'Y1 Factor at lenth X

            ' At X = s the mirrored integrals vanish, and StartMoment / StartArea would be 0/0.
            If s - X = 0 Then                                                                   ' this if statement has to be done to avoid grater errors when X = s
                StartArea = 0
                StartMoment = 0
                StartCentroid = 0
            Else
                StartArea = Factor * (s - X) ^ (e + 1) / (e + 1)                                'Area of equation between 0 and X
                StartMoment = Factor * (s - X) ^ (e + 2) / (e + 2)                              'Moment of equation between 0 and X
                StartCentroid = StartMoment / StartArea                                         'Center of gravity of area between 0 and X
                StartCentroid = s - StartCentroid                                             'Center of gravity is subtracted from total length so that is now between 0 and X
            End If

            Area = StartArea - EndArea                                                          'Area of Strip
            ' The weights are swapped compared with the ascending case, so here the distance is
            ' measured from the X + dX edge.
            MidStrip = dX / 3 * (2 * Y1 + Y2) / (Y2 + Y1)                               'Height of the strip
            Centroid = s - (StartMoment - EndMoment) / Area                                     'Centroid of strip
        End If


    End Function


#End Region

    Private MidTies As String
    Private ConfiningHoops As String


    Public Shared Sub HTMLSupportsSystem(ByVal CN As String,
                                         ByVal sizePx As Double,
                                         ByVal Position() As Double,
                                         ByVal Rotation As Double,
                                         ByVal IsFixed As Boolean,
                                         ByVal IsRoller As Boolean)
        Dim arr(5), arrdraw() As Double
        Dim n As Integer
        Dim HTML As Boolean
        Dim htmlarr() As Double
        Dim i As Integer
        Dim t As Object
        Dim myPoint(1), Psize As Double

        'The fixed end support
        arr(0) = 0
        arr(1) = 0
        arr(2) = arr(0) + sizePx / 2
        arr(3) = arr(1) + sizePx * 1
        arr(4) = arr(0) - sizePx / 2
        arr(5) = arr(1) + sizePx * 1
        ' The roller radius is one tenth of the support size.
        Psize = sizePx / 10
        HTML = True

        If Not (IsRoller) And Not (IsFixed) Then
            n = 1
            ' The roller points are built from arr before arr is rotated and moved below. Moving
            ' this block after that step would transform them twice.
            ReDim arrdraw(n)
            arrdraw(0) = arr(0)
            arrdraw(1) = arr(1)
            'Free End Support
        ElseIf IsRoller And Not (IsFixed) Then
            ' There are four circle centres: the apex, near the left base corner, mid-base and
            ' near the right base corner. Each is pushed down by one radius so the circles sit
            ' under the triangle.
            n = 7
            ReDim arrdraw(n)
            arrdraw(0) = arr(0)       'This is the left most bottom point of base 
            arrdraw(1) = arr(1)

            arrdraw(2) = arr(4) + Psize
            arrdraw(3) = arr(5) + Psize

            arrdraw(4) = (arr(2) + arr(4)) / 2
            arrdraw(5) = (arr(3) + arr(5)) / 2 + Psize

            arrdraw(6) = arr(2) - Psize
            arrdraw(7) = arr(3) + Psize
        End If

        ' The three triangle vertices are rotated in place as x,y pairs before the whole shape is
        ' moved to Position.
        For i = 0 To 5 Step 2             'This is the transformation of the main traingels to the required postion and rotation
            myPoint(0) = arr(i)
            myPoint(1) = arr(i + 1)
            t = Transform(myPoint, Rotation, HTML)
            arr(i) = t(0)
            arr(i + 1) = t(1)
        Next

        Move(arr, Position)

        ' arrdraw is only allocated when the support is not fixed, and this guard keeps fixed
        ' supports from reading it.
        If Not (IsFixed) Then                               'This is the transormation of the rollers around the base of the traingels
            For i = 0 To n Step 2
                myPoint(0) = arrdraw(i)
                myPoint(1) = arrdraw(i + 1)
                t = Transform(myPoint, Rotation, HTML)
                arrdraw(i) = t(0)
                arrdraw(i + 1) = t(1)
                'Draw the circle after transformation
                myPoint(0) = arrdraw(i)
                myPoint(1) = arrdraw(i + 1)
                Move(myPoint, Position)
                ' 2·4·Atan(1) is 2π, so each roller is drawn as a full circle.
                HTMLArc(CN, myPoint, Psize, 0, 2 * 4 * Atan(1), True, 1, True, "blue")
            Next
        End If

        If Not (IsFixed) Then
            HTMLPolyline2D(CN, arr, True, 1, True, "yellow", "blue")

            If Not (IsRoller) Then
                ' Ten strokes of width sizePx/10 step along x from the left base corner and
                ' together cover the full base width.
                For i = 0 To 9
                    ReDim htmlarr(3)
                    htmlarr(0) = arr(4) + (sizePx / 10) * i
                    htmlarr(1) = arr(5)
                    htmlarr(2) = arr(4) + (sizePx / 10) * (i + 1)
                    htmlarr(3) = arr(5) + sizePx / 4
                    HTMLPolyline2D(CN, htmlarr, False, 1, False, "blue", "blue")

                Next i
            End If
        Else
            'This is the outer area tirangle, the closures of the absolute triangle area
            ReDim htmlarr(3)
            htmlarr(0) = (arr(2) + arr(4)) / 2
            htmlarr(1) = (arr(3) + arr(5)) / 2
            htmlarr(2) = arr(0)
            htmlarr(3) = arr(1) - sizePx
            HTMLPolyline2D(CN, htmlarr, False, 0.5, False, "blue", "blue")
            ' Ten ticks of height sizePx/5 cover 2·sizePx, which matches the span of the wall line
            ' drawn just above.
            For i = 0 To 9
                ReDim htmlarr(3)
                htmlarr(0) = arr(0)
                htmlarr(1) = arr(1) - sizePx + (sizePx / 5) * i
                htmlarr(2) = arr(0) - sizePx / 7
                htmlarr(3) = arr(1) - sizePx + (sizePx / 5) * (i + 1)
                HTMLPolyline2D(CN, htmlarr, False, 1, False, "blue", "blue")

            Next i

        End If

    End Sub


    ''' <summary>
    ''' This procedure calculated the BM, SF and DEFlections produced by a beam due to loads encountered
    ''' </summary>
    ''' <param name="L">Span of beam</param>
    ''' <param name="memberBreadth">Breadth of the beam section</param>
    ''' <param name="memberDepth">Depth of the beam section</param>
    ''' <param name="lstLoadsAndForces">A list containg the loads</param>
    ''' <param name="S1">Determines the type of support on L/H side of the beam</param>
    ''' <param name="S2">Determines the type of support on R/S2 side of the beam</param>
    ''' <param name="R1">Reaction of the beam ( left support)</param>
    ''' <param name="R2">Reaction of the beam ( right support)(kN)</param>
    Public Shared Sub BeamAnalysis(ByVal L As Double, _
                                   ByVal memberBreadth As Double, ByVal memberDepth As Double, _
                                   ByVal e As Double, _
                                   ByVal lstLoadsAndForces As List(Of LoadorForce), _
                                   ByVal S1 As Support, _
                                   ByVal S2 As Support, _
                                   ByRef R1 As Double, ByRef R2 As Double, _
                                   ByRef FinalShearCoords As List(Of Double), _
                                   ByRef BMCoords As List(Of Double), _
                                   ByRef DeflCoords As List(Of Double), _
                                   ByVal WriteToFile As Boolean)


        Dim WholeLoad As Double
        Dim aSpread As Double
        Dim bSpread As Double
        Dim RemainingLength As Double


        Dim Isfixed As Boolean


        Dim MaxBM As Double
        Dim Iz As Double
        Dim dx As Double

        Dim FixMoment As Double

        Dim DesignCase As LoadorForce.Variation
        Dim DeNextr As Double
        Dim DeNextl As Double
        Dim Bc As Double
        Dim Lc As Double
        Dim khLuX() As Double

        'Diagram factors 
        Dim loadDiagramWidth As Double
        Dim loadDiagramHeight As Double
        Dim loadDiagramFactor As Double
        Dim loadDiagramHookLength As Double
        Dim loadDiagramHookWidth As Double
        Dim loadDiagramStartArray() As Double
        Dim loadDiagramTipArray() As Double
        Dim loadDiagramWidthLength As Double
        Dim loadDiagramColor As String
        Dim loadDiagramPatternCode As Integer
        Dim Exponent As Double

        Try
            '-------------------------------------------
            '   Set Default values
            '________________________________________
            WholeLoad = 0.0F
            aSpread = 0.0F
            bSpread = 0.0F

            '-------------------------------------------
            '   Diagrams. Loading and Reaction starting
            '           position within diagram 
            '           or Dimensions of the diagrams
            '               Loading and reaction       
            '               Shear Force                 
            '               Bending Moment           
            '               Deflection               
            '_________________________________________________
            ReDim loadDiagramStartArray(1)
            loadDiagramWidthLength = 0.0F
            loadDiagramFactor = 0.0F
            ReDim loadDiagramTipArray(1)

            '-------------------------------------------
            '   Declare out of loops for updating
            '   nested load conditions 
            '__________________________________________
            DeNextl = 0.0F
            DeNextr = 0.0F
            FixMoment = 0.0F

            '-------------------------------------------
            '   Define any array and matrix
            '   with an initial size
            '___________________________________________
            ReDim khLuX(7)

            '_________________________________________
            '       Calculations of sectional
            '       and Area properties
            '_________________________________________

            '           Moment of Inertia of section
            Iz = Round(memberBreadth * memberDepth ^ 3 / 12 * 10 ^ 12, 0) '[mm^4]  10^12 is to convert units into mm

            ' This is the step along the beam used by both the calculation and the deflection
            ' drawing, so the two stay on the same x spacing.
            dx = 0.1

            If WriteToFile Then
                WriteHtmlHeader1Row("BM, SF and DEF - COMB Loads", "blue")
                WriteHtmlHeader1Row("Inputs: Beam Specifications", "blue")

                WriteHtmlRow("Length of Beam", "", "L", Convert.ToString(L), "m", "") 'This is for the recording purposes only
                WriteHtmlRow("Section Breadth", "", "B", Convert.ToString(memberBreadth), "m", "")
                WriteHtmlRow("Secton Depth", "", "D", Convert.ToString(memberDepth), "m", "")
                WriteHtmlRow("Modulus of Elasticity", "", "E", Convert.ToString(e), "N/mm^2", "")
                WriteHtmlRow("Moment of Inertia", "", "Iz", Convert.ToString(Iz), "mm^4", "")
                WriteHtmlHeader1Row("Inputs Loads: ", "blue")
            End If


            MaxBM = LoadorForce.MaxProp(lstLoadsAndForces)


            ' Lc and Bc are the shares of end moment kept at a Partiall left or right support.
            Lc = 0.5
            Bc = 0.5

            '________________________________________________________________________
            '       Start Calculating the support reactions 
            '________________________________________________________________________

            CalculateBMSFDeflections(lstLoadsAndForces, L, FinalShearCoords, BMCoords, DeflCoords, R1, R2, e, Iz, dx, S1, S2)


            If WriteToFile Then
                'Load Diagram Layout
                loadDiagramWidth = 400
                loadDiagramHeight = 250
                loadDiagramHookLength = loadDiagramHeight * 0.1
                loadDiagramHookWidth = loadDiagramHeight * 0.03
                loadDiagramStartArray(0) = loadDiagramWidth * 0.02
                loadDiagramStartArray(1) = loadDiagramHeight * 0.15
                loadDiagramTipArray(0) = loadDiagramStartArray(0)
                loadDiagramTipArray(1) = loadDiagramStartArray(1)

                'Loading Diagram Code
                loadDiagramColor = "Loading and Reactions Diagram"
                HTMLCanvas(loadDiagramColor, loadDiagramWidth, loadDiagramHeight, "", "", "", "")

                ' This is the number of pixels per metre, chosen so the beam fills 80% of the
                ' width. For example L = 5 gives 64 px/m and a 320 px beam.
                loadDiagramWidthLength = loadDiagramWidth * 0.8 / L
                ' The scale is chosen so that MaxBM spans 60% of the canvas height, which is 150
                ' px. Double division means a MaxBM of 0 gives Infinity here rather than an
                ' exception.
                loadDiagramFactor = 0.6 * loadDiagramHeight / MaxBM

                ' This overwrites the 0.15·height baseline. With height 250 the baseline sits at
                ' 0.6·250 + 10 = 160 px, which leaves room above it for the tallest load with a 10
                ' px margin.
                loadDiagramStartArray(1) = MaxBM * loadDiagramFactor + 10

                HTMLLineOrds(loadDiagramColor, loadDiagramStartArray(0), loadDiagramStartArray(1), loadDiagramStartArray(0) + loadDiagramWidthLength * L, loadDiagramStartArray(1), 1, "blue")

                Exponent = 0.0F
                For i As Integer = 0 To lstLoadsAndForces.Count - 1
                    'Retrieving the properties of the load
                    WholeLoad = lstLoadsAndForces(i).Magnitude
                    aSpread = lstLoadsAndForces(i).Location
                    bSpread = lstLoadsAndForces(i).LengthOfSpread
                    DesignCase = lstLoadsAndForces(i).Rate
                    Exponent = lstLoadsAndForces(i).Exponent

                    loadDiagramPatternCode = CInt(lstLoadsAndForces(i).Pattern)
                    DiagramLoads(WholeLoad, aSpread, bSpread, DesignCase, Exponent, i + 1, loadDiagramColor, _
                                 loadDiagramWidthLength, loadDiagramFactor, loadDiagramStartArray, loadDiagramTipArray, _
                                 loadDiagramHookLength, loadDiagramHookWidth, loadDiagramPatternCode)

                Next
                'Drawing Reaction R1
                loadDiagramTipArray(0) = loadDiagramStartArray(0)
                loadDiagramTipArray(1) = loadDiagramStartArray(1)

                If S1 = Support.Simple Then AddArrow(loadDiagramTipArray, loadDiagramColor, Direction.Up, loadDiagramHookLength, 0, loadDiagramHookWidth)
                HTMLText(loadDiagramColor, loadDiagramTipArray(0), loadDiagramTipArray(1) + loadDiagramHookLength + 10, "R1: " & Math.Round(R1, 2) & " kN", "#0000FF", "")
                'Drawing Reaction R2
                Isfixed = True
                If S1 = Support.Free Then
                    Isfixed = False
                    HTMLFreeFixedSupport(loadDiagramColor, loadDiagramHookWidth * 3, loadDiagramTipArray, 0, Isfixed)
                ElseIf S1 = Support.Fixed Then
                    Isfixed = True
                    HTMLFreeFixedSupport(loadDiagramColor, loadDiagramHookWidth * 3, loadDiagramTipArray, 0, Isfixed)
                End If

                If S1 = Support.Pinned Then HTMLPinnedRollerSupport(loadDiagramColor, loadDiagramHookWidth * 3, loadDiagramTipArray, 0, True, False)


                loadDiagramTipArray(0) = loadDiagramStartArray(0) + loadDiagramWidthLength * L
                loadDiagramTipArray(1) = loadDiagramStartArray(1)

                If S2 = Support.Simple Then AddArrow(loadDiagramTipArray, loadDiagramColor, Direction.Up, loadDiagramHookLength, 0, loadDiagramHookWidth)
                ' The R2 label is shifted 50 px left of the right support.
                HTMLText(loadDiagramColor, loadDiagramTipArray(0) - 50, loadDiagramTipArray(1) + loadDiagramHookLength + 10, "R2: " & Math.Round(R2, 2) & " kN", "#0000FF", "")

                If S2 = Support.Fixed Then
                    Isfixed = True
                    HTMLFreeFixedSupport(loadDiagramColor, loadDiagramHookWidth * 3, loadDiagramTipArray, 0, Isfixed)
                ElseIf S2 = Support.Free Then
                    Isfixed = False
                    HTMLFreeFixedSupport(loadDiagramColor, loadDiagramHookWidth * 3, loadDiagramTipArray, 0, Isfixed)
                End If

                If S2 = Support.Pinned Then HTMLPinnedRollerSupport(loadDiagramColor, loadDiagramHookWidth * 3, loadDiagramTipArray, 0, True, False)

                'Displaying SF and BM
                loadDiagramTipArray(0) = loadDiagramStartArray(0)
                loadDiagramTipArray(1) = loadDiagramStartArray(1) + 0.1 * loadDiagramFactor


                'Taking moment about R1 (LHS)
                AddArrow(loadDiagramTipArray, loadDiagramColor, Direction.Left, loadDiagramHookLength, -2 * Atan(1), loadDiagramHookWidth / 2)
                loadDiagramTipArray(0) = loadDiagramStartArray(0) + aSpread * loadDiagramWidthLength
                loadDiagramTipArray(1) = loadDiagramStartArray(1) + 0.1 * loadDiagramFactor
                AddArrow(loadDiagramTipArray, loadDiagramColor, Direction.Right, loadDiagramHookLength, 2 * Atan(1), loadDiagramHookWidth / 2)
                AddArrow(loadDiagramTipArray, loadDiagramColor, Direction.Down, FixMoment * 1.1 * loadDiagramFactor, 2 * Atan(1), loadDiagramHookWidth / 2)


                'Drawing shear force diagram
                loadDiagramColor = "Shear Force"
                DiagramShearForces(loadDiagramColor, L, loadDiagramStartArray, loadDiagramWidthLength, loadDiagramFactor, FinalShearCoords, loadDiagramWidth, loadDiagramHeight)

                'Calculations for deflections
                Dim ChangeinY As Double
                Dim NextX As Double
                NextX = 0
                ChangeinY = 0
                ' Each step compares one (x, shear) pair with the next, so the list must hold
                ' whole x,y pairs and the loop stops four short of the end to keep i + 3 in range.
                ' The shear jump between two points is treated as a point load at the later x.
                ' With fewer than two pairs the loop is skipped and both sums stay 0.
                For i As Integer = 0 To FinalShearCoords.Count - 4 Step 2
                    '        Y2   -   Y1
                    ChangeinY = FinalShearCoords(i + 3) - FinalShearCoords(i + 1)
                    aSpread = FinalShearCoords(i + 2)
                    RemainingLength = L - aSpread

                    ' If either end is Free the sums are reset to 0 on every step, so a beam with
                    ' a free end always finishes with no end moment.
                    If Not (S1 = Support.Free OrElse S2 = Support.Free) Then
                        ' These are the fixed-end moments of a point load P at distance a, with b
                        ' = L - a: left P·a·b²/L², right P·a²·b/L². For example P = 10, a = 2, L =
                        ' 5 gives 10·2·9/25 = 7.2 at the left and 10·4·3/25 = 4.8 at the right.
                        DeNextl = DeNextl + ChangeinY * aSpread * (RemainingLength) ^ 2 / (L) ^ 2
                        DeNextr = DeNextr + ChangeinY * aSpread ^ 2 * RemainingLength / (L) ^ 2
                    Else
                        DeNextl = 0
                        DeNextr = 0
                    End If
                Next
                ' Only a Fixed end keeps its full end moment. A Partiall end keeps the Lc (or Bc)
                ' share, which is 0.5, and every other support type gets 0.
                If Not (S1 = Support.Fixed) Then
                    If Not (S1 = Support.Partiall) Then
                        DeNextl = 0
                    Else
                        DeNextl = Lc * DeNextl
                    End If
                End If
                If Not (S2 = Support.Fixed) Then
                    If Not (S2 = Support.Partiall) Then
                        DeNextr = 0
                    Else
                        DeNextr = Bc * DeNextr
                    End If
                End If
                WriteHtmlHeader1Row("Results ", "blue")
                WriteHtmlRow("Support Reaction", "Iteration", "R1", Convert.ToString(Math.Round(R1, 3)), "kN", Math.Round(R1, 3) & " kN")
                WriteHtmlRow("Support Reaction", "Sum of All loads - R1", "R2", Convert.ToString(Math.Round(R2, 3)), "N", Math.Round(R2, 3) & " kN; R2 = P - R1")
                'Drawing the bending moment curve

                loadDiagramColor = "Bending Moment"
                DiagramBendingMoments(L, loadDiagramStartArray, loadDiagramWidthLength, loadDiagramFactor, BMCoords, loadDiagramColor, _
                                      loadDiagramWidth, loadDiagramHeight, DeNextl, DeNextr, aSpread, S1, S2, FixMoment)

                'Drawing the deflection graph
                loadDiagramColor = "Deflection Diagram"
                ' Only the canvas height changes for the deflection plot. The vertical scale stays
                ' loadDiagramFactor.
                loadDiagramHeight = 100
                DiagramDeflection(L, loadDiagramStartArray, loadDiagramWidthLength, loadDiagramFactor, DeflCoords, loadDiagramColor, _
                                                    loadDiagramWidth, loadDiagramHeight, dx, S1, S2)

            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

End Class
