Imports UnitSystems.SI
Imports UnitSystems.SI.String
Imports UnitSystems.Imperial
Imports UnitSystems.Imperial.String


Partial Public Class RCDesign

    ''' <summary>
    ''' Writes Isolines + 1 points as X,Y pairs, from StartAngle to EndAngle, one more when the
    ''' degree span is not a multiple of Isolines; angles are in radians.
    ''' </summary>
    Public Shared Sub ArcAlgorithm(ByVal Centre() As Double, ByVal radius As Double, ByVal Isolines As Integer, ByVal StartAngle As Double, ByVal EndAngle As Double, ByRef LocusPoints() As Double)

        Dim StartAng As Double
        Dim angleIncrement As Double
        Dim i As Integer
        Dim remainder As Double
        Dim modResult As Boolean
        Dim LocusCounter As Integer

        StartAng = StartAngle

        'interpolation
        angleIncrement = (EndAngle - StartAng) / Isolines
        ' The test and remainder below both work on degrees; remainder is turned back into radians.
        modResult = (EndAngle * 180 / Math.PI - StartAng * 180 / Math.PI) Mod Isolines <> 0
        If modResult Then
            remainder = ((EndAngle * 180 / Math.PI - StartAng * 180 / Math.PI) Mod Isolines) * Math.PI / 180
            Isolines += 1
        End If

        'if arc is found to have more than one line segment,determines the range of the interpolation
        For i = 0 To Isolines

            'Reallocate array so as to accommodate the new number of locus points
            'But the first time 0 = 0, the array retains the initial size
            ReDim Preserve LocusPoints(1 + i * 2)

            'Calculates the X and Y coordinates for the intermediate locus points
            LocusPoints(LocusCounter) = Centre(0) + radius * Math.Cos(StartAng)
            ' X goes to even indexes and Y to odd ones; each point uses the angle before this
            ' pass's step, so the first point sits at StartAngle.
            LocusPoints(LocusCounter + 1) = Centre(1) + radius * Math.Sin(StartAng)
            LocusCounter = LocusCounter + 2

            'Range of the interpolation
            If remainder = 0 Then
                StartAng = StartAng + angleIncrement
            Else
                ' With a remainder, pass Isolines - 2 steps by it instead of angleIncrement, which
                ' sets only the spacing of the last point but one.
                If i = Isolines - 2 Then
                    StartAng = StartAng + remainder
                Else
                    StartAng = StartAng + angleIncrement
                End If
            End If

        Next i

    End Sub

    Public Shared Sub DrawArcPolylineOnAutoCAD()

    End Sub

    Public Shared Sub SolidCylindricalWALLSegmentAlgorithm()

        Dim baseLevel As Double
        Dim Centre(2) As Double
        Dim angleIncrement As Double
        Dim EndAng As Double
        Dim WallHeight As Double
        Dim InnerFaces(,) As Object
        Dim OuterFaces(,) As Object
        Dim i As Integer
        Dim Isolines As Integer = 6
        Dim remainder As Double
        Dim LocusCounter As Integer
        Dim innerLocus() As Double
        Dim outerLocus() As Double
        Dim vertice1(), vertice2(), vertice3(), vertice4() As Double
        Dim InnerRadius As Double
        Dim OuterRadius As Double = 10
        Dim modResult As Boolean

        InnerRadius = 8
        WallHeight = 3

        Centre(0) = 0 : Centre(1) = 0 : Centre(2) = 0

        ReDim vertice1(2)
        ReDim vertice2(2)
        ReDim vertice3(2)
        ReDim vertice4(2)

        'Angles are in RADIANS
        Dim StartAng As Double = Math.Atan(1)
        ' Atan(1) is π/4, so the wall runs from 45° to 135°, a 90° span.
        EndAng = 3 * Math.Atan(1)

        'interpolation
        angleIncrement = (EndAng - StartAng) / Isolines
        ' The test works on degrees: an exact 90° span gives 90 Mod 6 = 0, keeping Isolines at 6
        ' and the step at π/12 (15°).
        modResult = (EndAng * 180 / Math.PI - StartAng * 180 / Math.PI) Mod Isolines <> 0
        If modResult Then
            ' remainder is taken on the radian span, not on the degree span tested above.
            remainder = (EndAng - StartAng) Mod Isolines
            Isolines += 1
        End If

        'One row of 12 coordinates (4 vertices) for each wall face
        ReDim OuterFaces(Isolines, 11)
        ' Rows 0 to Isolines: one per segment plus the closing row; columns 0-2, 3-5, 6-8 and 9-11
        ' are X,Y,Z of corners 1 to 4.
        ReDim InnerFaces(Isolines, 11)

        baseLevel = 0

        ' Runs Isolines + 1 times to get Isolines + 1 points on each radius, bounding Isolines
        ' segments.
        For i = 0 To Isolines

            'Outer face of the wall
            ReDim Preserve outerLocus(1 + i * 2)
            outerLocus(LocusCounter) = Centre(0) + OuterRadius * Math.Cos(StartAng)
            outerLocus(LocusCounter + 1) = Centre(1) + OuterRadius * Math.Sin(StartAng)

            'Inner face of the wall
            ReDim Preserve innerLocus(1 + i * 2)
            innerLocus(LocusCounter) = Centre(0) + InnerRadius * Math.Cos(StartAng)
            innerLocus(LocusCounter + 1) = Centre(1) + InnerRadius * Math.Sin(StartAng)

            LocusCounter = LocusCounter + 2

            'Range of the interpolation
            If remainder = 0 Then
                StartAng = StartAng + angleIncrement
            Else
                ' When a remainder exists, the step on pass Isolines - 2 is the remainder instead
                ' of angleIncrement, so only the last point is spaced differently.
                If i = Isolines - 2 Then
                    StartAng = StartAng + remainder
                Else
                    StartAng = StartAng + angleIncrement
                End If
            End If

            'Defines the faces once two locus points are known
            If i <> 0 Then

                ' Corners go bottom-previous, bottom-current, top-current, top-previous, so each
                ' quad is traced around its edge; -4,-3 is the previous point, -2,-1 the current
                ' one.
                OuterFaces(i - 1, 0) = outerLocus(LocusCounter - 4)
                OuterFaces(i - 1, 1) = outerLocus(LocusCounter - 3)
                ' Bottom corners take Z from Centre(2); top corners use WallHeight as an absolute
                ' Z, not an offset from it.
                OuterFaces(i - 1, 2) = Centre(2)
                OuterFaces(i - 1, 3) = outerLocus(LocusCounter - 2)
                OuterFaces(i - 1, 4) = outerLocus(LocusCounter - 1)
                OuterFaces(i - 1, 5) = Centre(2)
                OuterFaces(i - 1, 6) = outerLocus(LocusCounter - 2)
                OuterFaces(i - 1, 7) = outerLocus(LocusCounter - 1)
                OuterFaces(i - 1, 8) = WallHeight
                OuterFaces(i - 1, 9) = outerLocus(LocusCounter - 4)
                OuterFaces(i - 1, 10) = outerLocus(LocusCounter - 3)
                OuterFaces(i - 1, 11) = WallHeight

                InnerFaces(i - 1, 0) = innerLocus(LocusCounter - 4)
                InnerFaces(i - 1, 1) = innerLocus(LocusCounter - 3)
                InnerFaces(i - 1, 2) = Centre(2)
                InnerFaces(i - 1, 3) = innerLocus(LocusCounter - 2)
                InnerFaces(i - 1, 4) = innerLocus(LocusCounter - 1)
                InnerFaces(i - 1, 5) = Centre(2)
                InnerFaces(i - 1, 6) = innerLocus(LocusCounter - 2)
                InnerFaces(i - 1, 7) = innerLocus(LocusCounter - 1)
                InnerFaces(i - 1, 8) = WallHeight
                InnerFaces(i - 1, 9) = innerLocus(LocusCounter - 4)
                InnerFaces(i - 1, 10) = innerLocus(LocusCounter - 3)
                InnerFaces(i - 1, 11) = WallHeight

                'Outer face
                vertice1(0) = CDbl(OuterFaces(i - 1, 0))
                ' CDbl turns the Object cells back into Double.
                vertice1(1) = CDbl(OuterFaces(i - 1, 1))
                vertice1(2) = CDbl(OuterFaces(i - 1, 2))
                vertice2(0) = CDbl(OuterFaces(i - 1, 3))
                vertice2(1) = CDbl(OuterFaces(i - 1, 4))
                vertice2(2) = CDbl(OuterFaces(i - 1, 5))
                vertice3(0) = CDbl(OuterFaces(i - 1, 6))
                vertice3(1) = CDbl(OuterFaces(i - 1, 7))
                vertice3(2) = CDbl(OuterFaces(i - 1, 8))
                vertice4(0) = CDbl(OuterFaces(i - 1, 9))
                vertice4(1) = CDbl(OuterFaces(i - 1, 10))
                vertice4(2) = CDbl(OuterFaces(i - 1, 11))

                'Inner face
                vertice1(0) = CDbl(InnerFaces(i - 1, 0))
                vertice1(1) = CDbl(InnerFaces(i - 1, 1))
                vertice1(2) = CDbl(InnerFaces(i - 1, 2))
                vertice2(0) = CDbl(InnerFaces(i - 1, 3))
                vertice2(1) = CDbl(InnerFaces(i - 1, 4))
                vertice2(2) = CDbl(InnerFaces(i - 1, 5))
                vertice3(0) = CDbl(InnerFaces(i - 1, 6))
                vertice3(1) = CDbl(InnerFaces(i - 1, 7))
                vertice3(2) = CDbl(InnerFaces(i - 1, 8))
                vertice4(0) = CDbl(InnerFaces(i - 1, 9))
                vertice4(1) = CDbl(InnerFaces(i - 1, 10))
                vertice4(2) = CDbl(InnerFaces(i - 1, 11))

                'Bottom face
                vertice1(0) = CDbl(OuterFaces(i - 1, 0))
                ' Bottom and top faces go outer previous, outer current, inner current, inner
                ' previous, bridging the two radii.
                vertice1(1) = CDbl(OuterFaces(i - 1, 1))
                vertice1(2) = CDbl(OuterFaces(i - 1, 2))
                vertice2(0) = CDbl(OuterFaces(i - 1, 3))
                vertice2(1) = CDbl(OuterFaces(i - 1, 4))
                vertice2(2) = CDbl(OuterFaces(i - 1, 5))
                vertice3(0) = CDbl(InnerFaces(i - 1, 3))
                vertice3(1) = CDbl(InnerFaces(i - 1, 4))
                vertice3(2) = CDbl(InnerFaces(i - 1, 5))
                vertice4(0) = CDbl(InnerFaces(i - 1, 0))
                vertice4(1) = CDbl(InnerFaces(i - 1, 1))
                vertice4(2) = CDbl(InnerFaces(i - 1, 2))

                'Top face
                vertice1(0) = CDbl(OuterFaces(i - 1, 6))
                vertice1(1) = CDbl(OuterFaces(i - 1, 7))
                vertice1(2) = CDbl(OuterFaces(i - 1, 8))
                vertice2(0) = CDbl(OuterFaces(i - 1, 9))
                vertice2(1) = CDbl(OuterFaces(i - 1, 10))
                vertice2(2) = CDbl(OuterFaces(i - 1, 11))
                vertice3(0) = CDbl(InnerFaces(i - 1, 9))
                vertice3(1) = CDbl(InnerFaces(i - 1, 10))
                vertice3(2) = CDbl(InnerFaces(i - 1, 11))
                vertice4(0) = CDbl(InnerFaces(i - 1, 6))
                vertice4(1) = CDbl(InnerFaces(i - 1, 7))
                vertice4(2) = CDbl(InnerFaces(i - 1, 8))

            End If

        Next i

        'Joins the last locus points with the first ones
        OuterFaces(i - 1, 0) = outerLocus(UBound(outerLocus) - 1)
        ' After Next i, i equals Isolines + 1, so row i - 1 is row Isolines, the one row the loop
        ' never fills; it holds the face that joins the last locus point back to the first.
        OuterFaces(i - 1, 1) = outerLocus(UBound(outerLocus))
        OuterFaces(i - 1, 2) = Centre(2)
        OuterFaces(i - 1, 3) = outerLocus(0)
        OuterFaces(i - 1, 4) = outerLocus(1)
        OuterFaces(i - 1, 5) = Centre(2)
        OuterFaces(i - 1, 6) = outerLocus(0)
        OuterFaces(i - 1, 7) = outerLocus(1)
        OuterFaces(i - 1, 8) = WallHeight
        OuterFaces(i - 1, 9) = outerLocus(UBound(outerLocus) - 1)
        OuterFaces(i - 1, 10) = outerLocus(UBound(outerLocus))
        OuterFaces(i - 1, 11) = WallHeight

        vertice1(0) = CDbl(OuterFaces(i - 1, 0))
        vertice1(1) = CDbl(OuterFaces(i - 1, 1))
        vertice1(2) = CDbl(OuterFaces(i - 1, 2))
        vertice2(0) = CDbl(OuterFaces(i - 1, 3))
        vertice2(1) = CDbl(OuterFaces(i - 1, 4))
        vertice2(2) = CDbl(OuterFaces(i - 1, 5))
        vertice3(0) = CDbl(OuterFaces(i - 1, 6))
        vertice3(1) = CDbl(OuterFaces(i - 1, 7))
        vertice3(2) = CDbl(OuterFaces(i - 1, 8))
        vertice4(0) = CDbl(OuterFaces(i - 1, 9))
        vertice4(1) = CDbl(OuterFaces(i - 1, 10))
        vertice4(2) = CDbl(OuterFaces(i - 1, 11))

    End Sub
    Public Sub TrySphere(ByRef RC As RCDesignProperties)

        Dim CenterOfSphere(2) As Double
        Dim i As Double

        CenterOfSphere(0) = 0 : CenterOfSphere(1) = 0 : CenterOfSphere(2) = 0

        SolidSphere(RC, 5, CenterOfSphere, 100, 50)


    End Sub
    ''' <summary>
    ''' Upper hemisphere bands are written first, then the mirrored lower ones, each band as m
    ''' faces.
    ''' </summary>
    Public Sub SolidSphere(ByRef RC As RCDesignProperties, ByVal radius As Double, ByVal Centre() As Double, ByVal m As Integer, ByVal n As Integer)

        Dim filename As String = RC.HtmlFileName 'name of file whose objects will be plotted
        Dim LocusPointsCount As Integer = 0
        Dim directory As String = RC.outputFilePath
        ' Opened with append = False, so each solid replaces any file already at directory &
        ' filename & ".dxf"; the parts are joined with no separator, so outputFilePath has to end
        ' with one.
        Dim output As System.IO.StreamWriter = New System.IO.StreamWriter((directory & filename & ".dxf"), False)
        output.AutoFlush = True
        Dim Objctname As String = "SolidSphere"
        'Write the header section
        DXFStartSection(output)
        ' Faces are written only between DXFEntities and DXFEOF, and the stream is closed last.
        DXFEntities(output)

        Dim vertice1(2), vertice2(2), vertice3(2), vertice4(2) As Double

        Dim phi As Double
        Dim theta As Double

        Dim Ring As Integer
        Dim Column As Integer
        ' x and y are not axes: x holds interleaved X,Y pairs of the upper edge of the band, y
        ' those of the lower edge, so UBound(x) is 2m - 1.
        Dim x(), y() As Double

        ' theta = (π/2)/(n/2) = π/n, so n = 50 gives about 0.0628 rad (3.6°) per ring.
        theta = ((Math.PI / 2) / (n / 2))    'angle after which a line segment has to be drawn

        ' phi is set once and never reset per ring; after m steps it has grown by 2π, so each ring
        ' repeats the same column angles through the periodicity of Cos and Sin.
        phi = 0

        'Interpolation of the ARC
        For Ring = 0 To CInt(n / 2) - 1

            LocusPointsCount = 0
            Column = 0

            'Interpolation of each sector
            For Column = 0 To m - 1

                'Reallocate array so as to accommodate the new number of locus points
                'But the first time 0 = 0, the array retains the initial size
                ReDim Preserve x(1 + Column * 2)
                ' x and y keep 2m slots across rings and every slot is rewritten each ring, so the
                ' closing face never picks up values from the previous ring.
                ReDim Preserve y(1 + Column * 2)

                'upper ring
                'Calculates the X and Y coordinates for the intermediate locus points
                x(LocusPointsCount) = Centre(0) + radius * Math.Cos(phi) * Math.Cos(theta * Ring)
                x(LocusPointsCount + 1) = Centre(1) + radius * Math.Sin(phi) * Math.Cos(theta * Ring)

                'lower ring
                'Calculates the X and Y coordinates for the intermediate locus points
                y(LocusPointsCount) = Centre(0) + radius * Math.Cos(phi) * Math.Cos(theta * (Ring + 1))
                y(LocusPointsCount + 1) = Centre(1) + radius * Math.Sin(phi) * Math.Cos(theta * (Ring + 1))

                'Increments the loop
                LocusPointsCount = LocusPointsCount + 2

                phi = phi + (2 * Math.PI) / m

                ' A face needs the previous column's points, so column 0 only stores points;
                ' LocusPointsCount has already moved on, so -4,-3 are the previous column and
                ' -2,-1 the current one.
                If Column <> 0 Then

                    vertice1(0) = x(LocusPointsCount - 4)
                    vertice1(1) = x(LocusPointsCount - 3)
                    ' Z is Centre(2) + radius·Sin(latitude), like X and Y measured from the
                    ' centre.
                    vertice1(2) = Centre(2) + radius * Math.Sin(theta * Ring)

                    vertice2(0) = x(LocusPointsCount - 2)
                    vertice2(1) = x(LocusPointsCount - 1)
                    vertice2(2) = Centre(2) + radius * Math.Sin(theta * Ring)

                    vertice3(0) = y(LocusPointsCount - 2)
                    vertice3(1) = y(LocusPointsCount - 1)
                    vertice3(2) = Centre(2) + radius * Math.Sin(theta * (Ring + 1))


                    vertice4(0) = y(LocusPointsCount - 4)
                    vertice4(1) = y(LocusPointsCount - 3)
                    vertice4(2) = Centre(2) + radius * Math.Sin(theta * (Ring + 1))


                    DxfDefine3DFace(RC, vertice1, vertice2, vertice3, vertice4, output)


                End If

            Next Column
            'This gets the remaining vertices and Defines the 3D Face
            vertice1(0) = x(UBound(x) - 1)
            ' Closing face of the band joins the last column to column 0. With m = 0 x is never
            ' allocated and UBound fails, and m = 1 gives a face whose corners coincide in pairs.
            vertice1(1) = x(UBound(x))
            vertice1(2) = Centre(2) + radius * Math.Sin(theta * Ring)

            vertice2(0) = x(0)
            vertice2(1) = x(1)
            vertice2(2) = Centre(2) + radius * Math.Sin(theta * Ring)

            vertice3(0) = y(0)
            vertice3(1) = y(1)
            vertice3(2) = Centre(2) + radius * Math.Sin(theta * (Ring + 1))

            vertice4(0) = y(UBound(y) - 1)
            vertice4(1) = y(UBound(y))
            vertice4(2) = Centre(2) + radius * Math.Sin(theta * (Ring + 1))

            DxfDefine3DFace(RC, vertice1, vertice2, vertice3, vertice4, output)


        Next Ring

        ' CInt rounds half to even, so n = 5 runs Ring 0 to 1 while n = 7 runs 0 to 3.
        For Ring = 0 To CInt(n / 2) - 1

            LocusPointsCount = 0
            Column = 0

            'Interpolation of each sector
            For Column = 0 To m - 1

                'Reallocate array so as to accommodate the new number of locus points
                'But the first time 0 = 0, the array retains the initial size
                ReDim Preserve x(1 + Column * 2)
                ReDim Preserve y(1 + Column * 2)

                ' Lower hemisphere: Cos(-a) = Cos(a), so X and Y match the upper rings and only
                ' the sign of Z from Sin(-a) changes.
                x(LocusPointsCount) = Centre(0) + radius * Math.Cos(phi) * Math.Cos(-theta * Ring)
                x(LocusPointsCount + 1) = Centre(1) + radius * Math.Sin(phi) * Math.Cos(-theta * Ring)

                y(LocusPointsCount) = Centre(0) + radius * Math.Cos(phi) * Math.Cos(-theta * (Ring + 1))
                y(LocusPointsCount + 1) = Centre(1) + radius * Math.Sin(phi) * Math.Cos(-theta * (Ring + 1))


                LocusPointsCount = LocusPointsCount + 2

                'Subtends the next angle at different intervals of the possible 360
                phi = phi + (2 * Math.PI) / m

                'Defines the 3D faces
                If Column <> 0 Then

                    vertice1(0) = x(LocusPointsCount - 4)
                    vertice1(1) = x(LocusPointsCount - 3)
                    vertice1(2) = Centre(2) + radius * Math.Sin(-theta * Ring)

                    vertice2(0) = x(LocusPointsCount - 2)
                    vertice2(1) = x(LocusPointsCount - 1)
                    vertice2(2) = Centre(2) + radius * Math.Sin(-theta * Ring)

                    vertice3(0) = y(LocusPointsCount - 2)
                    vertice3(1) = y(LocusPointsCount - 1)
                    vertice3(2) = Centre(2) + radius * Math.Sin(-theta * (Ring + 1))

                    vertice4(0) = y(LocusPointsCount - 4)
                    vertice4(1) = y(LocusPointsCount - 3)
                    vertice4(2) = Centre(2) + radius * Math.Sin(-theta * (Ring + 1))

                    DxfDefine3DFace(RC, vertice1, vertice2, vertice3, vertice4, output)


                End If

            Next Column

            vertice1(0) = x(UBound(x) - 1)
            vertice1(1) = x(UBound(x))
            vertice1(2) = Centre(2) + radius * Math.Sin(-theta * Ring)

            vertice2(0) = x(0)
            vertice2(1) = x(1)
            vertice2(2) = Centre(2) + radius * Math.Sin(-theta * Ring)


            vertice3(0) = y(0)
            vertice3(1) = y(1)
            vertice3(2) = Centre(2) + radius * Math.Sin(-theta * (Ring + 1))

            vertice4(0) = y(UBound(y) - 1)
            vertice4(1) = y(UBound(y))
            vertice4(2) = Centre(2) + radius * Math.Sin(-theta * (Ring + 1))

            DxfDefine3DFace(RC, vertice1, vertice2, vertice3, vertice4, output)

        Next Ring



        'Write the end of file
        DXFEOF(output)

        'Close the output stream
        output.Close()

    End Sub
    Public Sub TryCone(ByRef RC As RCDesignProperties)

        Dim CenterOfCone(2) As Double
        Dim i As Double

        CenterOfCone(0) = 100 : CenterOfCone(1) = 0 : CenterOfCone(2) = 0

        SolidCone(RC, 5, CenterOfCone, 20, 12, 5)


    End Sub
    Public Sub SolidCone(ByRef RC As RCDesignProperties, ByVal radius As Double, ByVal Centre() As Double, ByVal height As Double, ByVal m As Integer, ByVal n As Integer)

        Dim filename As String = RC.HtmlFileName 'name of file whose objects will be plotted
        Dim LocusPointsCount As Integer = 0
        Dim directory As String = RC.outputFilePath
        Dim output As System.IO.StreamWriter = New System.IO.StreamWriter((directory & filename & ".dxf"), False)
        output.AutoFlush = True
        Dim Objctname As String = "SolidCone"
        'Write the header section
        DXFStartSection(output)
        DXFEntities(output)

        Dim vertice1(2), vertice2(2), vertice3(2), vertice4(2) As Double

        Dim phi As Double
        Dim theta As Double

        Dim Ring As Integer
        Dim Column As Integer
        Dim x(), y() As Double


        'height of each ring
        theta = height / (n)

        ' theta is a Z step here, not an angle: height 20 and n = 5 give 4 per ring. With n = 0
        ' the ring loop does not run and the file holds no faces.
        phi = 0

        'Interpolation of the ARC
        For Ring = 0 To n - 1

            ' Ring radius shrinks linearly from radius at Ring = 0 to zero at Ring = n: radius 5
            ' and n = 5 give 5, 4, 3, 2, 1, 0, so the last band closes on the apex.
            LocusPointsCount = 0
            Column = 0

            'Interpolation of each sector
            For Column = 0 To m - 1

                'Reallocate array so as to accommodate the new number of locus points
                'But the first time 0 = 0, the array retains the initial size
                ReDim Preserve x(1 + Column * 2)
                ReDim Preserve y(1 + Column * 2)

                'upper ring
                'Calculates the X and Y coordinates for the intermediate locus points
                x(LocusPointsCount) = Centre(0) + (radius - radius * Ring / n) * Math.Cos(phi)
                x(LocusPointsCount + 1) = Centre(1) + (radius - radius * Ring / n) * Math.Sin(phi)

                'lower ring
                'Calculates the X and Y coordinates for the intermediate locus points
                y(LocusPointsCount) = Centre(0) + (radius - radius * (Ring + 1) / n) * Math.Cos(phi)
                y(LocusPointsCount + 1) = Centre(1) + (radius - radius * (Ring + 1) / n) * Math.Sin(phi)

                'Increments the loop
                LocusPointsCount = LocusPointsCount + 2

                phi = phi + (2 * Math.PI) / (m)

                If Column <> 0 Then

                    vertice1(0) = x(LocusPointsCount - 4)
                    vertice1(1) = x(LocusPointsCount - 3)
                    ' Z is Centre(2) + theta·Ring.
                    vertice1(2) = Centre(2) + theta * Ring

                    vertice2(0) = x(LocusPointsCount - 2)
                    vertice2(1) = x(LocusPointsCount - 1)
                    vertice2(2) = Centre(2) + theta * Ring

                    vertice3(0) = y(LocusPointsCount - 2)
                    vertice3(1) = y(LocusPointsCount - 1)
                    vertice3(2) = Centre(2) + theta * (Ring + 1)


                    vertice4(0) = y(LocusPointsCount - 4)
                    vertice4(1) = y(LocusPointsCount - 3)
                    vertice4(2) = Centre(2) + theta * (Ring + 1)


                    DxfDefine3DFace(RC, vertice1, vertice2, vertice3, vertice4, output)


                End If

            Next Column
            'This gets the remaining vertices and Defines the 3D Face
            vertice1(0) = x(UBound(x) - 1)
            vertice1(1) = x(UBound(x))
            vertice1(2) = Centre(2) + theta * Ring

            vertice2(0) = x(0)
            vertice2(1) = x(1)
            vertice2(2) = Centre(2) + theta * Ring

            vertice3(0) = y(0)
            vertice3(1) = y(1)
            vertice3(2) = Centre(2) + theta * (Ring + 1)

            vertice4(0) = y(UBound(y) - 1)
            vertice4(1) = y(UBound(y))
            vertice4(2) = Centre(2) + theta * (Ring + 1)

            DxfDefine3DFace(RC, vertice1, vertice2, vertice3, vertice4, output)


        Next Ring

        'Write the end of file
        DXFEOF(output)

        'Close the output stream
        output.Close()

    End Sub
    Public Sub TryTorus(ByRef RC As RCDesignProperties)

        Dim CenterOfTorus(2) As Double
        Dim i As Double

        CenterOfTorus(0) = 100 : CenterOfTorus(1) = 100 : CenterOfTorus(2) = 100

        SolidTorus(RC, CenterOfTorus, 100, 10, 20)

    End Sub
    Public Sub SolidTorus(ByRef RC As RCDesignProperties, ByVal Centre() As Double, ByVal TorusRadius As Double, ByVal TubeRadius As Double, ByVal Isolines As Integer)

        Dim objctname As String = "SolidTorus"
        Dim filename As String = RC.HtmlFileName 'name of file whose objects will be plotted
        Dim LocusPointsCount As Integer = 0
        Dim directory As String = RC.outputFilePath
        Dim output As System.IO.StreamWriter = New System.IO.StreamWriter((directory & filename & ".dxf"), False)
        output.AutoFlush = True

        'Write the header section
        DXFStartSection(output)
        DXFEntities(output)

        Dim vertice1(2), vertice2(2), vertice3(2), vertice4(2) As Double

        Dim theta As Double
        Dim TubeLoop As Integer
        Dim Column As Integer
        ' x holds X,Y,Z triples of the cross-section at (TubeLoop - 1)·theta, y those at
        ' TubeLoop·theta.
        Dim x(), y() As Double

        ' One angle step serves both directions: Isolines = 20 gives about 0.314 rad (18°) around
        ' the ring and around the tube.
        theta = (2 * Math.PI) / Isolines 'angleIncrement

        ' At TubeLoop = Isolines the lower cross-section sits at 2π, the angle of the first upper
        ' one, which closes the ring.
        For TubeLoop = 1 To Isolines

            ' Distance from the axis is TorusRadius - TubeRadius + TubeRadius·Cos(tube angle), so
            ' TorusRadius is the outer edge: 100 and 10 give a tube centred at 90 spanning 80 to
            ' 100.
            LocusPointsCount = 0

            For Column = 1 To Isolines

                ' Upper bound 3·Column - 1 leaves room for one X,Y,Z triple per column.
                ReDim Preserve x(2 + (Column - 1) * 3)
                ReDim Preserve y(2 + (Column - 1) * 3)

                'upper tube
                'Calculates the X, Y and Z coordinates for the intermediate locus points
                x(LocusPointsCount) = Centre(0) + (TorusRadius - TubeRadius + TubeRadius * Math.Cos((Column - 1) * theta)) * Math.Cos((TubeLoop - 1) * theta)

                x(LocusPointsCount + 1) = Centre(1) + (TorusRadius - TubeRadius + TubeRadius * Math.Cos((Column - 1) * theta)) * Math.Sin((TubeLoop - 1) * theta)

                ' As in SolidSphere and SolidCone, Centre(2) is added to Z.
                x(LocusPointsCount + 2) = Centre(2) + TubeRadius * Math.Sin((Column - 1) * theta)

                'lower tube
                'Calculates the X, Y and Z coordinates for the intermediate locus points
                y(LocusPointsCount) = Centre(0) + (TorusRadius - TubeRadius + TubeRadius * Math.Cos((Column - 1) * theta)) * Math.Cos((TubeLoop) * theta)

                y(LocusPointsCount + 1) = Centre(1) + (TorusRadius - TubeRadius + TubeRadius * Math.Cos((Column - 1) * theta)) * Math.Sin((TubeLoop) * theta)

                y(LocusPointsCount + 2) = Centre(2) + TubeRadius * Math.Sin((Column - 1) * theta)

                'Moves the locus points counter on by 3
                LocusPointsCount = LocusPointsCount + 3

                '3DFace is Defined at the first element of the second column
                If Column <> 1 Then

                    ' -6 to -4 is the previous column's triple, -3 to -1 the current one.
                    vertice1(0) = x(LocusPointsCount - 6)
                    vertice1(1) = x(LocusPointsCount - 5)
                    vertice1(2) = x(LocusPointsCount - 4)

                    vertice2(0) = x(LocusPointsCount - 3)
                    vertice2(1) = x(LocusPointsCount - 2)
                    vertice2(2) = x(LocusPointsCount - 1)

                    vertice3(0) = y(LocusPointsCount - 3)
                    vertice3(1) = y(LocusPointsCount - 2)
                    vertice3(2) = y(LocusPointsCount - 1)

                    vertice4(0) = y(LocusPointsCount - 6)
                    vertice4(1) = y(LocusPointsCount - 5)
                    vertice4(2) = y(LocusPointsCount - 4)


                    DxfDefine3DFace(RC, vertice1, vertice2, vertice3, vertice4, output)


                End If

            Next Column

            'After exiting the "for loop" the remaining two locus' of the New Locus Points array
            'are joint with the first locus of that array to Define the last 3DFace

            vertice1(0) = x(UBound(x) - 2)
            ' UBound(x) is 3·Isolines - 1; Isolines must be at least 1 or x is never allocated.
            vertice1(1) = x(UBound(x) - 1)
            vertice1(2) = x(UBound(x))

            'This enables the inclusion of the beggining two vertices of the ladder
            vertice2(0) = x(0)
            vertice2(1) = x(1)
            vertice2(2) = x(2)

            vertice3(0) = y(0)
            vertice3(1) = y(1)
            vertice3(2) = y(2)

            'This enables the inclusion of the beggining two vertices of the ladder
            vertice4(0) = y(UBound(y) - 2)
            vertice4(1) = y(UBound(y) - 1)
            vertice4(2) = y(UBound(y))

            DxfDefine3DFace(RC, vertice1, vertice2, vertice3, vertice4, output)


        Next TubeLoop

        'Write the end
        DXFEOF(output)

        'Close the output stream
        output.Close()

    End Sub
    Public Sub TrySolidTorusSegment(ByRef RC As RCDesignProperties)

        Dim Center(2) As Double

        Center(2) = 0 : Center(2) = 0 : Center(2) = 0

        SolidTorusSegment(RC, Center, 100, 10, Math.PI / 4, Math.PI, 10)

    End Sub

End Class
