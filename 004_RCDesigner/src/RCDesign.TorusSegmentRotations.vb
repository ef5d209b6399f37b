' Builds a torus segment as a mesh of four-cornered 3D faces and offers helpers to read, move and
' rotate such faces. SolidTorusSegment writes the faces straight to a DXF file: it calls
' DXFStartSection and DXFEntities first, then DxfDefine3DFace per face, and DXFEOF last.
' TorusSegmentAlgorithm computes the same faces into a table with 12 coordinates per row, and
' FacestoPoints reads one row back as four points. The RotateAbout methods then overwrite those
' point arrays in place, and RotateAboutZAxis works through polar angles from
' GetAngleOfLineWrtXAxis.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Math
Imports RCDesigner.RCDesign
Partial Public Class RCDesign

    ''' <summary>
    ''' The mesh has Isolines rings swept from StartAngle to EndAngle (in radians) about the z axis
    ''' through Centre, with Isolines points round the tube on each ring, so the file gets Isolines
    ''' × Isolines faces. For Isolines = 4, StartAngle 0 and EndAngle PI/2, the rings lie PI/8 apart
    ''' and the points lie PI/2 apart round the tube.
    ''' </summary>
    Public Sub SolidTorusSegment(ByRef RC As RCDesignProperties, ByVal Centre() As Double, ByVal TorusRadius As Double _
                               , ByVal TubeRadius As Double, ByVal StartAngle As Double, ByVal EndAngle As Double, ByVal Isolines As Integer)
        'Procedure to create 3D Faces solid for a torus segment

        'consider one fixed point (K) on the torus ring. Ring to be traced
        'Let i indicate the Ring number starting with 1
        'There are 'Isolines' number of rings
        'Let j indicate the point numbers on the Ring
        'there would be 'Isolines' number of points on each ring

        'Points get created and written to a dxf file as:
        'Points on Ring 1 then Ring 2 and so on..
        'so a Point on Ring i would be P(i-1)*isolines + j
        'We would not write a Point till we have 4 points created for a single face

        Dim filename As String = "SolidTorusSegment"
        Dim _htmlfileName As String = RC.HtmlFileName
        Dim outpath As String = RC.outputFilePath


        '*****************************************
        Dim i As Integer
        Dim j As Integer
        Dim RStart As Double
        Dim REnd As Double
        Dim StepAngle As Double
        Dim CountPoints As Integer
        Dim DeltaGamma As Double
        Dim PointsGamma() As Double
        Dim PointsGamma1() As Double

        ' The file name is RC's output path plus HtmlFileName plus .dxf, and the file is
        ' overwritten on each call. The section headers are written before any face.
        Dim sw As New StreamWriter(outpath + _htmlfileName + ".dxf", False)
        sw.AutoFlush = True
        DXFStartSection(sw)
        DXFEntities(sw)

        Dim StartCoord(2) As Double
        Dim SecondCoord(2) As Double
        Dim ThirdCoord(2) As Double
        Dim fourthCoord(2) As Double

        RStart = StartAngle
        REnd = EndAngle
        ' Ring i spans (i-1)·StepAngle to i·StepAngle past RStart, so the last slice ends exactly
        ' at EndAngle.
        StepAngle = (REnd - RStart) / Isolines 'Number of steps = total number of points
        ' Because a full turn is split, the points round the tube stop one step short of 2·PI, and
        ' the face that closes each ring is added after the inner loop.
        DeltaGamma = 2.0# * Math.PI / Isolines 'This is the angle step between points on the same ring

        For i = 1 To Isolines 'This gives an index on the number of polylines
            CountPoints = 0

            For j = 1 To Isolines
                'This except for the first case while writes three points on to the array, fourth point is taken from the previous vector,that is converted to the present polyline.

                ReDim Preserve PointsGamma(2 + (j - 1) * 3)
                ' Each pass grows both arrays by one point (3 values) and keeps the earlier ones,
                ' so after j passes they hold 3·j values. The sizes repeat for every ring, so the
                ' old values are just overwritten.
                ReDim Preserve PointsGamma1(2 + (j - 1) * 3)
                'Coordinates on the current polyline
                PointsGamma(CountPoints) = Centre(0) + (TorusRadius - TubeRadius + TubeRadius * Math.Cos((j - 1) * DeltaGamma)) * Cos((i - 1) * StepAngle + RStart)
                ' Distance from the axis is TorusRadius − TubeRadius + TubeRadius·cos(gamma), so
                ' TorusRadius is the outer radius. With TorusRadius 10 and TubeRadius 2, the tube
                ' centre sits at 8, points range from 6 to 10, and z = TubeRadius·sin(gamma) above
                ' Centre.
                PointsGamma(CountPoints + 1) = Centre(1) + (TorusRadius - TubeRadius + TubeRadius * Math.Cos((j - 1) * DeltaGamma)) * Sin((i - 1) * StepAngle + RStart)
                PointsGamma(CountPoints + 2) = Centre(2) + (TubeRadius * Sin((j - 1) * DeltaGamma))

                'coordinates for the next polyline
                PointsGamma1(CountPoints) = Centre(0) + (TorusRadius - TubeRadius + TubeRadius * Math.Cos((j - 1) * DeltaGamma)) * Cos((i) * StepAngle + RStart)
                ' The same tube point on the next ring, at angle i·StepAngle, so each face can
                ' span from one ring to the next.
                PointsGamma1(CountPoints + 1) = Centre(1) + (TorusRadius - TubeRadius + TubeRadius * Math.Cos((j - 1) * DeltaGamma)) * Sin((i) * StepAngle + RStart)
                PointsGamma1(CountPoints + 2) = Centre(2) + (TubeRadius * Sin((j - 1) * DeltaGamma))

                ' After the increment, CountPoints−6..−4 holds the previous point and
                ' CountPoints−3..−1 the current one.
                CountPoints += 3 'Increment the count of points

                'ignore the first point of each circular line, since the point is taken from the previous line.
                If (j <> 1) Then
                    'We would not write a Point till we have 4 points created for a single face
                    StartCoord(0) = PointsGamma(CountPoints - 6)
                    StartCoord(1) = PointsGamma(CountPoints - 5)
                    StartCoord(2) = PointsGamma(CountPoints - 4)
                    SecondCoord(0) = PointsGamma(CountPoints - 3)
                    SecondCoord(1) = PointsGamma(CountPoints - 2)
                    SecondCoord(2) = PointsGamma(CountPoints - 1)
                    ThirdCoord(0) = PointsGamma1(CountPoints - 3)
                    ThirdCoord(1) = PointsGamma1(CountPoints - 2)
                    ThirdCoord(2) = PointsGamma1(CountPoints - 1)
                    fourthCoord(0) = PointsGamma1(CountPoints - 6)
                    fourthCoord(1) = PointsGamma1(CountPoints - 5)
                    fourthCoord(2) = PointsGamma1(CountPoints - 4)
                    ' Corners run from the previous point to the current point on this ring, then
                    ' from the current point to the previous point on the next ring, so the four
                    ' corners go round the quad rather than across it.
                    DxfDefine3DFace(RC, StartCoord, SecondCoord, ThirdCoord, fourthCoord, sw)

                End If

            Next


            ' Closes the ring by joining the last point round the tube back to the first, giving
            ' Isolines faces per ring. With Isolines = 1 both ends are the same point and the face
            ' has no area.
            StartCoord(0) = PointsGamma(UBound(PointsGamma) - 2)
            StartCoord(1) = PointsGamma(UBound(PointsGamma) - 1)
            StartCoord(2) = PointsGamma(UBound(PointsGamma))
            SecondCoord(0) = PointsGamma(0)
            SecondCoord(1) = PointsGamma(1)
            SecondCoord(2) = PointsGamma(2)
            ThirdCoord(0) = PointsGamma1(0)
            ThirdCoord(1) = PointsGamma1(1)
            ThirdCoord(2) = PointsGamma1(2)
            fourthCoord(0) = PointsGamma1(UBound(PointsGamma1) - 2)
            fourthCoord(1) = PointsGamma1(UBound(PointsGamma1) - 1)
            fourthCoord(2) = PointsGamma1(UBound(PointsGamma1))
            DxfDefine3DFace(RC, StartCoord, SecondCoord, ThirdCoord, fourthCoord, sw)

        Next
        DXFEOF(sw)

        sw.Close()


    End Sub
    ''' <summary>
    ''' Produces the same mesh as SolidTorusSegment, but each face becomes one row of Faces, with
    ''' columns 0–2, 3–5, 6–8 and 9–11 holding the four corners in the same order. Faces is
    ''' reallocated here, so whatever the caller passed in is discarded.
    ''' </summary>
    Public Shared Sub TorusSegmentAlgorithm(ByVal Centre() As Double, ByVal TorusRadius As Double, ByVal TubeRadius As Double, ByVal StartAngle As Double, ByVal EndAngle As Double, ByVal Isolines As Integer, ByRef Faces(,) As Object)


        Dim PointsGamma() As Double
        Dim PointsGamma1() As Double
        Dim RStart As Double
        Dim REnd As Double
        Dim StepAngle As Double
        Dim CountPoints As Integer
        Dim DeltaGamma As Double
        Dim faceCount As Long
        Dim i As Integer
        Dim j As Integer


        RStart = StartAngle
        REnd = EndAngle
        StepAngle = (REnd - RStart) / Isolines 'Number of steps = total number of points
        DeltaGamma = 2.0# * Math.PI / Isolines 'This is the angle step between points on the same ring

        faceCount = 0

        ' Isolines rings of Isolines faces each fill the Isolines² rows exactly, so faceCount runs
        ' from 0 to Isolines² − 1.
        ReDim Faces(((Isolines * Isolines) - 1 - 0), 12 - 1)


        For i = 1 To Isolines 'This gives an index on the number of polylines
            CountPoints = 0

            For j = 1 To Isolines
                'This except for the first case while writes three points on to the array, fourth point is taken from the previous vector,that is converted to the present polyline.

                ReDim Preserve PointsGamma(2 + (j - 1) * 3)
                ReDim Preserve PointsGamma1(2 + (j - 1) * 3)
                'Coordinates on the current polyline
                PointsGamma(CountPoints) = Centre(0) + (TorusRadius - TubeRadius + TubeRadius * Math.Cos((j - 1) * DeltaGamma)) * Cos((i - 1) * StepAngle + RStart)
                PointsGamma(CountPoints + 1) = Centre(1) + (TorusRadius - TubeRadius + TubeRadius * Math.Cos((j - 1) * DeltaGamma)) * Sin((i - 1) * StepAngle + RStart)
                PointsGamma(CountPoints + 2) = Centre(2) + (TubeRadius * Sin((j - 1) * DeltaGamma))

                'coordinates for the next polyline
                PointsGamma1(CountPoints) = Centre(0) + (TorusRadius - TubeRadius + TubeRadius * Math.Cos((j - 1) * DeltaGamma)) * Cos((i) * StepAngle + RStart)
                PointsGamma1(CountPoints + 1) = Centre(1) + (TorusRadius - TubeRadius + TubeRadius * Math.Cos((j - 1) * DeltaGamma)) * Sin((i) * StepAngle + RStart)
                PointsGamma1(CountPoints + 2) = Centre(2) + (TubeRadius * Sin((j - 1) * DeltaGamma))


                CountPoints += 3 'Increment the count of points

                'ignore the first point of each circular line, since the point is taken from the previous line.
                If (j <> 1) Then
                    'We would not write a Point till we have 4 points created for a single face
                    Faces(faceCount, 0) = PointsGamma(CountPoints - 6)
                    Faces(faceCount, 1) = PointsGamma(CountPoints - 5)
                    Faces(faceCount, 2) = PointsGamma(CountPoints - 4)
                    Faces(faceCount, 3) = PointsGamma(CountPoints - 3)
                    Faces(faceCount, 4) = PointsGamma(CountPoints - 2)
                    Faces(faceCount, 5) = PointsGamma(CountPoints - 1)
                    Faces(faceCount, 6) = PointsGamma1(CountPoints - 3)
                    Faces(faceCount, 7) = PointsGamma1(CountPoints - 2)
                    Faces(faceCount, 8) = PointsGamma1(CountPoints - 1)
                    Faces(faceCount, 9) = PointsGamma1(CountPoints - 6)
                    Faces(faceCount, 10) = PointsGamma1(CountPoints - 5)
                    Faces(faceCount, 11) = PointsGamma1(CountPoints - 4)
                    faceCount = faceCount + 1

                End If

            Next

            Faces(faceCount, 0) = PointsGamma(UBound(PointsGamma) - 2)
            Faces(faceCount, 1) = PointsGamma(UBound(PointsGamma) - 1)
            Faces(faceCount, 2) = PointsGamma(UBound(PointsGamma))
            Faces(faceCount, 3) = PointsGamma(0)
            Faces(faceCount, 4) = PointsGamma(1)
            Faces(faceCount, 5) = PointsGamma(2)
            Faces(faceCount, 6) = PointsGamma1(0)
            Faces(faceCount, 7) = PointsGamma1(1)
            Faces(faceCount, 8) = PointsGamma1(2)
            Faces(faceCount, 9) = PointsGamma1(UBound(PointsGamma1) - 2)
            Faces(faceCount, 10) = PointsGamma1(UBound(PointsGamma1) - 1)
            Faces(faceCount, 11) = PointsGamma1(UBound(PointsGamma1))
            ' This closing-face row uses the inner-loop layout, so FacestoPoints reads both kinds
            ' of row alike.
            faceCount = faceCount + 1
        Next


    End Sub
    Public Sub TryRegion()
        Dim Centre(2) As Double
        Centre(2) = 0
        Centre(2) = 0
        Centre(2) = 0
        RegionCircle(Centre, 10, 10)

    End Sub
    Public Sub RegionCircle(ByVal Centre() As Double, ByVal radius As Double, ByVal Isolines As Integer)

    End Sub


    Public Sub TryRegionBlk()
        Dim Centre(2) As Double
        Centre(2) = 0
        Centre(2) = 0
        Centre(2) = 0
        RegionCircleInBlock(Centre, 10, 10)

    End Sub
    Public Sub RegionCircleInBlock(ByVal Centre() As Double, ByVal radius As Double, ByVal Isolines As Integer)

    End Sub
    Public Sub PointsFrom3dFace()


    End Sub
    ''' <summary>
    ''' Rotate 4 points about the y axis
    ''' </summary>
    Public Sub RotateAboutYAxis(ByVal p1() As Double, ByVal p2() As Double, ByVal p3() As Double, ByVal p4() As Double, ByVal RotationAngle As Double)
        ' Besides rotating, the pairs swap places: p1 gets the rotated p2 and p2 the rotated old
        ' p1, and likewise for p3 and p4. The copy in coordinate keeps p1's old values after p1 is
        ' overwritten. With angle PI/2, (1,0,0) goes to (0,0,1).
        Dim coordinate(2) As Double

        coordinate(0) = p1(0)
        coordinate(1) = p1(1)
        coordinate(2) = p1(2)
        p1(0) = p2(0) * Math.Cos(RotationAngle) - p2(2) * Math.Sin(RotationAngle)
        p1(1) = p2(1)
        p1(2) = p2(0) * Math.Sin(RotationAngle) + p2(2) * Math.Cos(RotationAngle)
        p2(0) = coordinate(0) * Math.Cos(RotationAngle) - coordinate(2) * Math.Sin(RotationAngle)
        p2(1) = coordinate(1)
        p2(2) = coordinate(0) * Math.Sin(RotationAngle) + coordinate(2) * Math.Cos(RotationAngle)


        coordinate(0) = p3(0)
        coordinate(1) = p3(1)
        coordinate(2) = p3(2)
        p3(0) = p4(0) * Math.Cos(RotationAngle) - p4(2) * Math.Sin(RotationAngle)
        p3(1) = p4(1)
        p3(2) = p4(0) * Math.Sin(RotationAngle) + p4(2) * Math.Cos(RotationAngle)
        p4(0) = coordinate(0) * Math.Cos(RotationAngle) - coordinate(2) * Math.Sin(RotationAngle)
        p4(1) = coordinate(1)
        p4(2) = coordinate(0) * Math.Sin(RotationAngle) + coordinate(2) * Math.Cos(RotationAngle)

    End Sub
    ''' <summary>
    ''' Rotate 4 points about the x axis
    ''' </summary>
    Public Sub RotateAboutXAxis(ByVal p1() As Double, ByVal p2() As Double, ByVal p3() As Double, ByVal p4() As Double, ByVal RotationAngle As Double)
        ' Rotates y and z about the x axis while swapping p1 with p3 and p2 with p4, and copies x
        ' unchanged. With angle PI/2, (0,1,0) goes to (0,0,1).
        Dim coordinate(2) As Double

        coordinate(0) = p1(0)
        coordinate(1) = p1(1)
        coordinate(2) = p1(2)
        p1(0) = p3(0)
        p1(1) = p3(1) * Math.Cos(RotationAngle) - p3(2) * Math.Sin(RotationAngle)
        p1(2) = p3(1) * Math.Sin(RotationAngle) + p3(2) * Math.Cos(RotationAngle)
        p3(0) = coordinate(0)
        p3(1) = coordinate(1) * Math.Cos(RotationAngle) - coordinate(2) * Math.Sin(RotationAngle)
        p3(2) = coordinate(1) * Math.Sin(RotationAngle) + coordinate(2) * Math.Cos(RotationAngle)


        coordinate(0) = p2(0)
        coordinate(1) = p2(1)
        coordinate(2) = p2(2)
        p2(0) = p4(0)
        p2(1) = p4(1) * Math.Cos(RotationAngle) - p4(2) * Math.Sin(RotationAngle)
        p2(2) = p4(1) * Math.Sin(RotationAngle) + p4(2) * Math.Cos(RotationAngle)
        p4(0) = coordinate(0)
        p4(1) = coordinate(1) * Math.Cos(RotationAngle) - coordinate(2) * Math.Sin(RotationAngle)
        p4(2) = coordinate(1) * Math.Sin(RotationAngle) + coordinate(2) * Math.Cos(RotationAngle)

    End Sub
    ''' <summary>
    ''' Returns an angle in radians, from 0 up to 2·PI counterclockwise from +x, for the line from
    ''' p1 to p2, taken from its direction cosines. Coincident points give a zero length and NaN
    ''' cosines.
    ''' </summary>
    Public Function GetAngleOfLineWrtXAxis(ByVal p1() As Double, ByVal p2() As Double) As Double
        Dim AngleWithXAxis As Double
        Dim DirCos(2) As Double
        DirCos(0) = (p2(0) - p1(0)) / Math.Sqrt(Math.Pow(p1(0) - p2(0), 2) + Math.Pow(p1(1) - p2(1), 2) + Math.Pow(p1(2) - p2(2), 2))
        DirCos(1) = (p2(1) - p1(1)) / Math.Sqrt(Math.Pow(p1(0) - p2(0), 2) + Math.Pow(p1(1) - p2(1), 2) + Math.Pow(p1(2) - p2(2), 2))
        DirCos(2) = (p2(2) - p1(2)) / Math.Sqrt(Math.Pow(p1(0) - p2(0), 2) + Math.Pow(p1(1) - p2(1), 2) + Math.Pow(p1(2) - p2(2), 2))
        Dim i As Double
        ' Rounding to 8 places lets nearly axis-aligned lines hit the exact ±1 and 0 cases below,
        ' which avoid dividing by Sqrt(0). Only the x cosine of the full 3D line is used, so the
        ' result equals the angle in the xy-plane only when p1 and p2 share z.
        i = Math.Round(DirCos(0), 8)

        If DirCos(1) > 0 Then
            If (i = -1) Then
                AngleWithXAxis = PI
            ElseIf (i = 1) Then
                AngleWithXAxis = 0
            ElseIf (i = 0) And (DirCos(1) = 1) Then
                AngleWithXAxis = PI / 2
            Else
                ' −i/Sqrt(1−i²) is the tangent of asin(i), so this gives PI/2 − asin(i) = acos(i).
                ' For p2 − p1 = (1,1,0), i ≈ 0.7071 and the angle is PI/4.
                AngleWithXAxis = Atan(-i / Sqrt(-i * i + 1)) + 2 * Atan(1)
            End If
        Else

            If (i = -1) Then
                AngleWithXAxis = PI
            ElseIf (i = 1) Then
                AngleWithXAxis = 0
            ElseIf (i = 0) And (DirCos(1) = -1) Then
                AngleWithXAxis = PI * 3 / 2
            Else
                ' Here y ≤ 0 and the result is 2·PI − acos(i), so (1,−1,0) gives 7·PI/4.
                AngleWithXAxis = Math.Abs(Atan(-i / Sqrt(-i * i + 1)) - 6 * Atan(1))
            End If
        End If
        Return AngleWithXAxis

    End Function
    ''' <summary>
    ''' Turns the four points by RotationAngle about the z axis through the origin, not through
    ''' their own centre, by converting each point to a radius and an angle in the xy-plane. z is
    ''' left unchanged, and (1,0,0) turned by PI/2 becomes (0,1,0) up to rounding.
    ''' </summary>
    Public Sub RotateAboutZAxis(ByVal p1() As Double, ByVal p2() As Double, ByVal p3() As Double, ByVal p4() As Double, ByVal RotationAngle As Double)
        Dim OffsetRotationAngle1 As Double

        Dim OffsetRotationAngle2 As Double

        Dim OffsetRotationAngle3 As Double

        Dim OffsetRotationAngle4 As Double

        Dim OffsetRadius1 As Double
        Dim OffsetRadius2 As Double
        Dim OffsetRadius3 As Double
        Dim OffsetRadius4 As Double
        OffsetRadius1 = Math.Sqrt(Math.Pow(p1(0), 2) + Math.Pow(p1(1), 2))
        OffsetRadius2 = Math.Sqrt(Math.Pow(p2(0), 2) + Math.Pow(p2(1), 2))
        OffsetRadius3 = Math.Sqrt(Math.Pow(p3(0), 2) + Math.Pow(p3(1), 2))
        OffsetRadius4 = Math.Sqrt(Math.Pow(p4(0), 2) + Math.Pow(p4(1), 2))

        'get the angle of each of the 4 points from the x axis

        Dim Ptcentre(2) As Double
        Ptcentre(0) = 0
        Ptcentre(1) = 0
        Ptcentre(2) = 0
        ' Points on the z axis skip the angle lookup, whose zero-length line would give NaN. Their
        ' angle stays at the default 0 and their radius is 0, so they stay put.
        If (Math.Round(p1(0), 8) <> 0 Or Math.Round(p1(1), 8) <> 0) Then
            OffsetRotationAngle1 = GetAngleOfLineWrtXAxis(Ptcentre, p1)

        End If

        If (Math.Round(p2(0), 8) <> 0 Or Math.Round(p2(1), 8) <> 0) Then
            OffsetRotationAngle2 = GetAngleOfLineWrtXAxis(Ptcentre, p2)

        End If

        If (Math.Round(p3(0), 8) <> 0 Or Math.Round(p3(1), 8) <> 0) Then
            OffsetRotationAngle3 = GetAngleOfLineWrtXAxis(Ptcentre, p3)

        Else
            OffsetRotationAngle3 = 0
        End If

        If (Math.Round(p4(0), 8) <> 0 Or Math.Round(p4(1), 8) <> 0) Then
            OffsetRotationAngle4 = GetAngleOfLineWrtXAxis(Ptcentre, p4)

        End If

        p1(0) = OffsetRadius1 * Math.Cos(OffsetRotationAngle1 + RotationAngle)
        p1(1) = OffsetRadius1 * Math.Sin(OffsetRotationAngle1 + RotationAngle)
        p2(0) = OffsetRadius2 * Math.Cos(OffsetRotationAngle2 + RotationAngle)
        p2(1) = OffsetRadius2 * Math.Sin(OffsetRotationAngle2 + RotationAngle)
        p3(0) = OffsetRadius3 * Math.Cos(OffsetRotationAngle3 + RotationAngle)
        p3(1) = OffsetRadius3 * Math.Sin(OffsetRotationAngle3 + RotationAngle)
        p4(0) = OffsetRadius4 * Math.Cos(OffsetRotationAngle4 + RotationAngle)
        p4(1) = OffsetRadius4 * Math.Sin(OffsetRotationAngle4 + RotationAngle)
    End Sub


    Public Sub SolidExtrudedAlongLine()

    End Sub


    Public Sub RotatingFaceInAllDirections()

    End Sub
    ''' <summary>
    ''' Extracts four points from a 3d face sent in the table parm
    ''' </summary>
    Public Sub FacestoPoints(ByVal Faces(,) As Object, ByVal i As Integer, ByVal p1() As Double, ByVal p2() As Double, ByVal p3() As Double, ByVal p4() As Double)
        ' i counts rows from 1, so row i − 1 is read, and the Object cells convert to Double
        ' implicitly under Option Strict Off.
        p1(0) = Faces(i - 1, 0)
        p1(1) = Faces(i - 1, 1)
        p1(2) = Faces(i - 1, 2)

        p2(0) = Faces(i - 1, 3)
        p2(1) = Faces(i - 1, 4)
        p2(2) = Faces(i - 1, 5)

        p3(0) = Faces(i - 1, 6)
        p3(1) = Faces(i - 1, 7)
        p3(2) = Faces(i - 1, 8)

        p4(0) = Faces(i - 1, 9)
        p4(1) = Faces(i - 1, 10)
        p4(2) = Faces(i - 1, 11)

    End Sub

    Public Sub FindIncludedAngleBetweenTwoLines()

    End Sub


    Public Sub OffsetPolyline()

    End Sub

    Public Sub GetAngleofBisectorAbtuse()

    End Sub


    Public Sub MovePolyLine(ByVal ProfilePoints() As Double, ByVal FromBasePoint() As Double, ByVal ToBasePoint() As Double)

    End Sub


    Public Sub Move3DPoint(ByVal OldFacePt() As Double, ByVal FromBasePoint() As Double, ByVal ToBasePoint() As Double, ByVal NewFacePt() As Double)
        ' Translates by ToBasePoint − FromBasePoint: (5,5,0) moved from (1,1,0) to (2,3,0) lands
        ' at (6,7,0) in NewFacePt.
        NewFacePt(0) = OldFacePt(0) - FromBasePoint(0) + ToBasePoint(0)
        NewFacePt(1) = OldFacePt(1) - FromBasePoint(1) + ToBasePoint(1)
        NewFacePt(2) = OldFacePt(2) - FromBasePoint(2) + ToBasePoint(2)
    End Sub

    Public Sub AbtuseAngleBisector(ByVal Cords As Object, ByVal i As Integer, ByVal BisectorAngle As Double, ByVal DefAngle As Double)
    End Sub


    Public Sub SolidExtrudedAlongPolyline()

    End Sub


    Public Sub CreateFour3DFaces(ByVal q1() As Double, ByVal q2() As Double, ByVal q3() As Double, ByVal q4() As Double, ByVal r1() As Double, ByVal R2() As Double, ByVal r3() As Double, ByVal r4() As Double, ByVal S1() As Double, ByVal S2() As Double, ByVal s3() As Double, ByVal s4() As Double)

    End Sub


    Public Sub RotateAnyDirection()

    End Sub


    Public Sub RotateRegionPointsAllAxes()

    End Sub


    Public Sub Rotate_About_ZAxis(ByVal Coords As Object, ByVal BP() As Double, ByVal OldPt() As Double, ByVal RotdCoords() As Double, ByVal dc() As Double, ByVal R As Double, ByVal xa As Double, ByVal Ya As Double, ByVal Za As Double, ByVal RO As Double)

    End Sub


    ''' <summary>
    ''' Applies the same angle rules as GetAngleOfLineWrtXAxis to a given x direction cosine and
    ''' returns the result through Angle. x is not rounded here, so a value a hair off ±1 or 0 takes
    ''' the general formula.
    ''' </summary>
    Public Sub ValidateAngle(ByVal x As Double, ByVal DirCos() As Double, ByRef Angle As Double)

        If DirCos(1) > 0 Then
            If (x = -1) Then
                Angle = PI
            ElseIf (x = 1) Then
                Angle = 0
            ElseIf (x = 0) And (DirCos(1) = 1) Then
                Angle = PI / 2
            Else
                Angle = Atan(-x / Sqrt(-x * x + 1)) + 2 * Atan(1)
            End If
        Else

            If (x = -1) Then
                Angle = PI
            ElseIf (x = 1) Then
                Angle = 0
            ElseIf (x = 0) And (DirCos(1) = -1) Then
                Angle = PI * 3 / 2
            Else
                Angle = Math.Abs(Atan(-x / Sqrt(-x * x + 1)) - 6 * Atan(1))
            End If
        End If

    End Sub
    Public Sub Test4Resultsxx()
        Dim STAADApp As Object = CreateObject("OpenSTAAD.Output.1")
        Dim output As Integer
        STAADApp.AreResultsAvailable("C:\SPRO2003\STAAD\Examp\US\examp01.std", output)
        STAADApp.CloseSTAADFile()
        STAADApp = Nothing

    End Sub


    Public Sub Test4Results()


    End Sub


End Class
