' Turns solid shapes such as boxes, wedges, cylinders and staircases into DXF 3DFACE entities
' written through a StreamWriter. Each geometry routine fills a two-dimensional Faces array with
' one row per face and twelve columns, which hold four corners as x, y, z triples in columns 0-2,
' 3-5, 6-8 and 9-11. DXFCommonAlgorithms picks the routine from RC.DrgObj, stores the rows in
' RC.Faces and then hands RC to the shared file writer. DXFGenerateFacesOnBlock and
' DxfDefine3DFace emit rows or single faces as pairs of group-code and value lines. SolidCylinder
' instead opens its own .dxf file and writes the header, the faces and the end marker in one pass.
Option Strict Off

Imports System.Diagnostics.Process
Imports System.Math

Partial Public Class RCDesign

#Region "Dxf Export Functions"

    ''' <summary>
    ''' Writes one 3DFACE entity as alternating group-code and value lines. Code 0 starts the
    ''' entity, 100 carries the subclass marker and 8 the layer taken from RC.LayerName. Codes
    ''' 10/20/30 through 13/23/33 carry the x, y and z of the four corners in order. Each point
    ''' array needs at least three elements, and only LayerName is read from RC.
    ''' </summary>
    Public Shared Sub DxfDefine3DFace(ByRef RC As RCDesignProperties, ByVal p1 As Double(), ByVal p2 As Double(), ByVal p3 As Double(), ByVal p4 As Double(), ByVal sw As System.IO.StreamWriter)

        sw.WriteLine(0)
        sw.WriteLine("3DFACE")
        sw.WriteLine(100)
        sw.WriteLine("AcdbFace")
        sw.WriteLine(8)
        sw.WriteLine(RC.LayerName)
        sw.WriteLine(10)
        sw.WriteLine(p1(0))
        sw.WriteLine(20)
        sw.WriteLine(p1(1))
        sw.WriteLine(30)
        sw.WriteLine(p1(2))
        sw.WriteLine(11)
        sw.WriteLine(p2(0))
        sw.WriteLine(21)
        sw.WriteLine(p2(1))
        sw.WriteLine(31)
        sw.WriteLine(p2(2))
        sw.WriteLine(12)
        sw.WriteLine(p3(0))
        sw.WriteLine(22)
        sw.WriteLine(p3(1))
        sw.WriteLine(32)
        sw.WriteLine(p3(2))
        sw.WriteLine(13)
        sw.WriteLine(p4(0))
        sw.WriteLine(23)
        sw.WriteLine(p4(1))
        sw.WriteLine(33)
        sw.WriteLine(p4(2))

    End Sub

    ''' <summary>
    ''' Emits every row of Faces, from row 0 up to its first-dimension upper bound inclusive, as one
    ''' face. The call with the layer name comes first, and then this loop writes the four corners
    ''' itself, reading three consecutive columns per corner. Faces must therefore have 12 columns
    ''' in the corner layout that the geometry routines produce.
    ''' </summary>
    Public Shared Sub DXFGenerateFacesOnBlock( _
                        ByVal Faces(,) As Object, _
                        ByVal LyrName As String, _
                        ByVal sw As System.IO.StreamWriter)

        Dim lFaces As Integer = 0
        Dim iFaces As Integer = UBound(Faces)
        Dim c As Integer
        Dim i As Integer
        Dim b As Integer

        For i = lFaces To iFaces


            c = 0

            DxfDefine3DFace(LyrName, 1, sw)
            For b = 0 To 3
                ' Concatenating the digit builds the group code. For b = 2 this gives 12, 22 and
                ' 32, the x, y and z codes of the third corner, and since c moves three columns
                ' per corner, that corner reads columns 6, 7 and 8.
                sw.WriteLine(CInt(1 & b.ToString))
                sw.WriteLine(Faces(i, c))
                sw.WriteLine(CInt(2 & b.ToString))
                sw.WriteLine(Faces(i, c + 1))
                sw.WriteLine(CInt(3 & b.ToString))
                sw.WriteLine(Faces(i, c + 2))

                c = c + 3
            Next

        Next

    End Sub

    ''' <summary>
    ''' Fills RC.Faces for the selected solid and then passes RC to DXFCommonFile with the face
    ''' entity kind. Polylines are the exception and go straight to DXFCommonFile without any face
    ''' generation. Staircases are the other exception and use their own writer. A DrgObj value with
    ''' no matching case writes nothing.
    ''' </summary>
    Public Shared Sub DXFCommonAlgorithms(ByRef RC As RCDesignProperties)

        ' Define the common dimension for both 2D and 3D entities

        Select Case CInt(RC.DrgObj)

            Case DrgObject.Polyline

                DXFCommonFile(RC, Entity.TDPoly)

            Case DrgObject.Box

                ' The Box, Cylinder and Wedge routines ReDim their ByRef Faces argument, so
                ' RC.Faces receives a freshly sized array before the file is written.
                BoxAlgorithm(RC.BasePoint, RC.Length, RC.Width, RC.Height, RC.Faces)

                DXFCommonFile(RC, Entity.TDFace)

            Case DrgObject.Cylinder

                CylinderAlgorithm(RC.Centre, RC.Radius, RC.Isolines, RC.Elevation, RC.Faces)

                DXFCommonFile(RC, Entity.TDFace)

            Case DrgObject.Wedge

                WedgeAlgorithm(RC.Length, RC.Width, RC.Height, RC.Faces)

                DXFCommonFile(RC, Entity.TDFace)

            Case DrgObject.Torus

                TorusSegmentAlgorithm(RC.Centre, RC.TorusRadius, RC.TubeRadius, RC.StartAngle, RC.EndAngle, RC.Isolines, RC.Faces)

                DXFCommonFile(RC, Entity.TDFace)

            Case DrgObject.StairCase

                ' SolidStairCase builds the faces from the flight and step tables and switches
                ' DrgObj to Face. The point passed on afterwards is (WaistWidth/2, 0, 0), which is
                ' the same half-width offset SolidStairCase applies on either side of each table
                ' point.
                SolidStairCase(RC)
                Dim oPnt(2) As Double

                oPnt(0) = RC.WaistWidth.value / 2
                oPnt(1) = 0
                oPnt(2) = 0

                DXFStairCase(RC, oPnt)


        End Select

    End Sub

 
    ''' <summary>
    ''' Builds the six faces of an axis-aligned box centred on BasePoint in x and y. Length and
    ''' width are halved locally, and since they are ByVal the caller's values are untouched. The
    ''' bottom face and the lower edges of the sides sit at z 0, while the top sits at BasePoint(2)
    ''' + height. Example: BasePoint (10, 5, 0), Length 4, width 2 and height 3 give x from 8 to 12,
    ''' y from 4 to 6 and z from 0 to 3.
    ''' </summary>
    Public Shared Sub BoxAlgorithm(ByVal BasePoint() As Double, ByVal Length As Double, ByVal width As Double, ByVal height As Double, ByRef Faces(,) As Object)
        'Main Body Section 
        Length = Length / 2
        width = width / 2
        ' Six rows, one per face, each with twelve columns for four x, y, z corners.
        ReDim Faces(5, 11)

        'Bottom Side of the Box

        Faces(0, 0) = BasePoint(0) + Length
        Faces(0, 1) = BasePoint(1) + width
        Faces(0, 2) = 0
        Faces(0, 3) = BasePoint(0) - Length
        Faces(0, 4) = BasePoint(1) + width
        Faces(0, 5) = 0
        Faces(0, 6) = BasePoint(0) - Length
        Faces(0, 7) = BasePoint(1) - width
        Faces(0, 8) = 0
        Faces(0, 9) = BasePoint(0) + Length
        Faces(0, 10) = BasePoint(1) - width
        Faces(0, 11) = 0

        'Top Side of the Box

        Faces(1, 0) = BasePoint(0) + Length
        Faces(1, 1) = BasePoint(1) + width
        Faces(1, 2) = BasePoint(2) + height
        Faces(1, 3) = BasePoint(0) - Length
        Faces(1, 4) = BasePoint(1) + width
        Faces(1, 5) = BasePoint(2) + height
        Faces(1, 6) = BasePoint(0) - Length
        Faces(1, 7) = BasePoint(1) - width
        Faces(1, 8) = BasePoint(2) + height
        Faces(1, 9) = BasePoint(0) + Length
        Faces(1, 10) = BasePoint(1) - width
        Faces(1, 11) = BasePoint(2) + height


        ' Left Side of the Box

        Faces(2, 0) = BasePoint(0) + Length
        Faces(2, 1) = BasePoint(1) + width
        Faces(2, 2) = BasePoint(2) + height
        Faces(2, 3) = BasePoint(0) - Length
        Faces(2, 4) = BasePoint(1) + width
        Faces(2, 5) = BasePoint(2) + height
        Faces(2, 6) = BasePoint(0) - Length
        Faces(2, 7) = BasePoint(1) + width
        Faces(2, 8) = 0
        Faces(2, 9) = BasePoint(0) + Length
        Faces(2, 10) = BasePoint(1) + width
        Faces(2, 11) = 0

        'Right Side of the Box

        Faces(3, 0) = BasePoint(0) + Length
        Faces(3, 1) = BasePoint(1) - width
        Faces(3, 2) = BasePoint(2) + height
        Faces(3, 3) = BasePoint(0) - Length
        Faces(3, 4) = BasePoint(1) - width
        Faces(3, 5) = BasePoint(2) + height
        Faces(3, 6) = BasePoint(0) - Length
        Faces(3, 7) = BasePoint(1) - width
        Faces(3, 8) = 0
        Faces(3, 9) = BasePoint(0) + Length
        Faces(3, 10) = BasePoint(1) - width
        Faces(3, 11) = 0

        'Back Side of the Box

        Faces(4, 0) = BasePoint(0) - Length
        ' The back and front faces are the vertical ends at x = BasePoint(0) - Length and +
        ' Length. The left and right faces lie in the planes y = BasePoint(1) + width and - width.
        Faces(4, 1) = BasePoint(1) + width
        Faces(4, 2) = BasePoint(2) + height
        Faces(4, 3) = BasePoint(0) - Length
        Faces(4, 4) = BasePoint(1) - width
        Faces(4, 5) = BasePoint(2) + height
        Faces(4, 6) = BasePoint(0) - Length
        Faces(4, 7) = BasePoint(1) - width
        Faces(4, 8) = 0
        Faces(4, 9) = BasePoint(0) - Length
        Faces(4, 10) = BasePoint(1) + width
        Faces(4, 11) = 0

        ' Front Side of the Box

        Faces(5, 0) = BasePoint(0) + Length
        Faces(5, 1) = BasePoint(1) + width
        Faces(5, 2) = BasePoint(2) + height
        Faces(5, 3) = BasePoint(0) + Length
        Faces(5, 4) = BasePoint(1) - width
        Faces(5, 5) = BasePoint(2) + height
        Faces(5, 6) = BasePoint(0) + Length
        Faces(5, 7) = BasePoint(1) - width
        Faces(5, 8) = 0
        Faces(5, 9) = BasePoint(0) + Length
        Faces(5, 10) = BasePoint(1) + width
        Faces(5, 11) = 0

    End Sub

    ''' <summary>
    ''' Fills six faces of a box whose corner sits at the origin, spanning 0 to Length in x, 0 to
    ''' width in y and 0 to height in z. Faces is not resized here, so the caller must pass an array
    ''' already sized at least (5, 11). Because an array is a reference, the caller's array receives
    ''' the values.
    ''' </summary>
    Public Sub SolidBoxBasePointLLCornerAlgorithm(ByVal BasePoint() As Double, ByVal Length As Double, ByVal width As Double, ByVal height As Double, ByVal Faces(,) As Object)

        'Main Body Section 

        'Bottom Side of the Box

        Faces(0, 0) = 0             'LL x
        Faces(0, 1) = 0             'LL y
        Faces(0, 2) = 0
        Faces(0, 3) = Length        ' LR x
        Faces(0, 4) = 0             ' LR y
        Faces(0, 5) = 0
        Faces(0, 6) = Length        ' UR x
        Faces(0, 7) = width         ' UR y
        Faces(0, 8) = 0
        Faces(0, 9) = 0             ' UL x
        Faces(0, 10) = width        ' UL y
        Faces(0, 11) = 0

        'Top Side of the Box

        Faces(1, 0) = 0
        Faces(1, 1) = 0
        Faces(1, 2) = height
        Faces(1, 3) = Length
        Faces(1, 4) = 0
        Faces(1, 5) = height
        Faces(1, 6) = Length
        Faces(1, 7) = width
        Faces(1, 8) = height
        Faces(1, 9) = 0
        Faces(1, 10) = width
        Faces(1, 11) = height


        ' Left Side of the Box

        Faces(2, 0) = 0
        Faces(2, 1) = width
        Faces(2, 2) = 0
        Faces(2, 3) = Length
        Faces(2, 4) = width
        Faces(2, 5) = 0
        Faces(2, 6) = Length
        Faces(2, 7) = width
        Faces(2, 8) = height
        Faces(2, 9) = 0
        Faces(2, 10) = width
        Faces(2, 11) = height

        'Right Side of the Box

        Faces(3, 0) = 0
        Faces(3, 1) = 0
        Faces(3, 2) = 0
        Faces(3, 3) = Length
        Faces(3, 4) = 0
        Faces(3, 5) = 0
        Faces(3, 6) = Length
        Faces(3, 7) = 0
        Faces(3, 8) = height
        Faces(3, 9) = 0
        Faces(3, 10) = 0
        Faces(3, 11) = height

        'Back Side of the Box

        Faces(4, 0) = 0
        Faces(4, 1) = 0
        Faces(4, 2) = 0
        Faces(4, 3) = 0
        Faces(4, 4) = width
        Faces(4, 5) = 0
        Faces(4, 6) = 0
        Faces(4, 7) = width
        Faces(4, 8) = height
        Faces(4, 9) = 0
        Faces(4, 10) = 0
        Faces(4, 11) = height

        ' Front Side of the Box

        Faces(5, 0) = Length
        Faces(5, 1) = 0
        Faces(5, 2) = 0
        Faces(5, 3) = Length
        Faces(5, 4) = 0
        Faces(5, 5) = height
        Faces(5, 6) = Length
        Faces(5, 7) = width
        Faces(5, 8) = height
        Faces(5, 9) = Length
        Faces(5, 10) = width
        Faces(5, 11) = 0


    End Sub

    ''' <summary>
    ''' Extrudes the quadrilateral p1-p2-p3-p4 vertically, reading only the x and y of each point.
    ''' The bottom face lies at Elevation and the top at Elevation + Thickness. The four side rows
    ''' each pair one outline edge (p2-p3, p1-p4, p1-p2, p3-p4) with the same edge raised by
    ''' Thickness. The points should run in order around the outline, otherwise the bottom and top
    ''' faces cross themselves. Example: Elevation 2 and Thickness 0.5 give faces between z 2 and
    ''' 2.5.
    ''' </summary>
    Public Sub Box4PointsAlgorithm(ByVal p1() As Double, _
                                   ByVal p2() As Double, _
                                   ByVal p3() As Double, _
                                   ByVal p4() As Double, _
                                   ByVal Thickness As Double, _
                                   ByVal Elevation As Double, _
                                   ByRef Faces(,) As Object)

        ReDim Faces(5, 11)

        'Bottom Side of the 4 Sided Box


        Faces(0, 0) = p1(0)
        Faces(0, 1) = p1(1)
        Faces(0, 2) = Elevation
        Faces(0, 3) = p2(0)
        Faces(0, 4) = p2(1)
        Faces(0, 5) = Elevation
        Faces(0, 6) = p3(0)
        Faces(0, 7) = p3(1)
        Faces(0, 8) = Elevation
        Faces(0, 9) = p4(0)
        Faces(0, 10) = p4(1)
        Faces(0, 11) = Elevation


        'Top Side of the 4 Sided Box

        Faces(1, 0) = p1(0)
        Faces(1, 1) = p1(1)
        Faces(1, 2) = Elevation + Thickness
        Faces(1, 3) = p2(0)
        Faces(1, 4) = p2(1)
        Faces(1, 5) = Elevation + Thickness
        Faces(1, 6) = p3(0)
        Faces(1, 7) = p3(1)
        Faces(1, 8) = Elevation + Thickness
        Faces(1, 9) = p4(0)
        Faces(1, 10) = p4(1)
        Faces(1, 11) = Elevation + Thickness


        ' Front Side of the 4 Sided Box

        Faces(2, 0) = p2(0)
        ' Each side lists bottom start, bottom end, top end and top start, so its corners run
        ' around the rectangle without crossing.
        Faces(2, 1) = p2(1)
        Faces(2, 2) = Elevation
        Faces(2, 3) = p3(0)
        Faces(2, 4) = p3(1)
        Faces(2, 5) = Elevation
        Faces(2, 6) = p3(0)
        Faces(2, 7) = p3(1)
        Faces(2, 8) = Elevation + Thickness
        Faces(2, 9) = p2(0)
        Faces(2, 10) = p2(1)
        Faces(2, 11) = Elevation + Thickness

        'Right Side of the 4 Sided Box

        Faces(3, 0) = p1(0)
        Faces(3, 1) = p1(1)
        Faces(3, 2) = Elevation
        Faces(3, 3) = p4(0)
        Faces(3, 4) = p4(1)
        Faces(3, 5) = Elevation
        Faces(3, 6) = p4(0)
        Faces(3, 7) = p4(1)
        Faces(3, 8) = Elevation + Thickness
        Faces(3, 9) = p1(0)
        Faces(3, 10) = p1(1)
        Faces(3, 11) = Elevation + Thickness

        'Back Side of the 4 Sided Box

        Faces(4, 0) = p1(0)
        Faces(4, 1) = p1(1)
        Faces(4, 2) = Elevation
        Faces(4, 3) = p2(0)
        Faces(4, 4) = p2(1)
        Faces(4, 5) = Elevation
        Faces(4, 6) = p2(0)
        Faces(4, 7) = p2(1)
        Faces(4, 8) = Elevation + Thickness
        Faces(4, 9) = p1(0)
        Faces(4, 10) = p1(1)
        Faces(4, 11) = Elevation + Thickness

        ' Back Side of the 4 Sided Box

        Faces(5, 0) = p3(0)
        Faces(5, 1) = p3(1)
        Faces(5, 2) = Elevation
        Faces(5, 3) = p4(0)
        Faces(5, 4) = p4(1)
        Faces(5, 5) = Elevation
        Faces(5, 6) = p4(0)
        Faces(5, 7) = p4(1)
        Faces(5, 8) = Elevation + Thickness
        Faces(5, 9) = p3(0)
        Faces(5, 10) = p3(1)
        Faces(5, 11) = Elevation + Thickness

    End Sub

    ''' <summary>
    ''' Builds a five-face wedge centred on the origin in x and y. It has a rectangular base at z 0
    ''' and a sloping top rising from z 0 along x = -Length/2 to height along x = +Length/2. It also
    ''' has a vertical rectangular end at x = +Length/2 and two triangular sides. Example: Length 4,
    ''' width 2 and height 3 give a base from x -2 to 2 and y -1 to 1, with the slope reaching z 3
    ''' at x 2.
    ''' </summary>
    Public Shared Sub WedgeAlgorithm(ByVal Length As Double, ByVal width As Double, ByVal height As Double, ByRef Faces(,) As Object)

        'Main Body Section 
        Length = Length / 2
        width = width / 2
        ReDim Faces(4, 11)

        'Bottom Side of the Box

        Faces(0, 0) = Length
        Faces(0, 1) = width
        Faces(0, 2) = 0
        Faces(0, 3) = -Length
        Faces(0, 4) = width
        Faces(0, 5) = 0
        Faces(0, 6) = -Length
        Faces(0, 7) = -width
        Faces(0, 8) = 0
        Faces(0, 9) = Length
        Faces(0, 10) = -width
        Faces(0, 11) = 0

        'Top Side of the Box

        Faces(1, 0) = Length
        Faces(1, 1) = width
        Faces(1, 2) = height
        Faces(1, 3) = -Length
        Faces(1, 4) = width
        Faces(1, 5) = 0
        Faces(1, 6) = -Length
        Faces(1, 7) = -width
        Faces(1, 8) = 0
        Faces(1, 9) = Length
        Faces(1, 10) = -width
        Faces(1, 11) = height


        ' Left Side of the Box

        Faces(2, 0) = Length
        ' The second and third corners coincide at (-Length, width, 0), so this side is written as
        ' a triangle. The right side does the same at y = -width.
        Faces(2, 1) = width
        Faces(2, 2) = height
        Faces(2, 3) = -Length
        Faces(2, 4) = width
        Faces(2, 5) = 0
        Faces(2, 6) = -Length
        Faces(2, 7) = width
        Faces(2, 8) = 0
        Faces(2, 9) = Length
        Faces(2, 10) = width
        Faces(2, 11) = 0

        'Right Side of the Box

        Faces(3, 0) = Length
        Faces(3, 1) = -width
        Faces(3, 2) = height
        Faces(3, 3) = -Length
        Faces(3, 4) = -width
        Faces(3, 5) = 0
        Faces(3, 6) = -Length
        Faces(3, 7) = -width
        Faces(3, 8) = 0
        Faces(3, 9) = Length
        Faces(3, 10) = -width
        Faces(3, 11) = 0

        ' Back Side of the Box

        Faces(4, 0) = Length
        Faces(4, 1) = width
        Faces(4, 2) = height
        Faces(4, 3) = Length
        Faces(4, 4) = -width
        Faces(4, 5) = height
        Faces(4, 6) = Length
        Faces(4, 7) = -width
        Faces(4, 8) = 0
        Faces(4, 9) = Length
        Faces(4, 10) = width
        Faces(4, 11) = 0

    End Sub

    ''' <summary>
    ''' Builds stair faces from two geometry tables, where each row is a point on a centre line.
    ''' Every face spans the full waist width by placing corners WaistWidth/2 on either side of the
    ''' row's X and of the next row's X, at those rows' own Y and Z. Rows are looked up by ID 0 to
    ''' count - 1, so the IDs are expected to run contiguously from 0. In oRCD.Faces the flight
    ''' faces come first, followed by the step faces.
    ''' </summary>
    Public Shared Sub SolidStairCase(ByVal oRCD As RCDesignProperties)

        Dim FlightGeomIndx As MyTables.FlightGeometryRow
        Dim NextIndx As MyTables.FlightGeometryRow
        Dim StepsGeomIndx As MyTables.StepsGeometryRow
        Dim NextStep As MyTables.StepsGeometryRow

        Dim X4Sides(11) As Object
        Dim AllFaces(,) As Object
        Dim aFlightFaces(,) As Object = New Object(0, 11) {}
        Dim i As Integer

        ReDim aFlightFaces(oRCD.FlightGeometry.count - 1, 11)

        FlightGeomIndx = oRCD.FlightGeometry.FindByID(0)
        NextIndx = oRCD.FlightGeometry.FindByID(1)
        For i = 0 To oRCD.FlightGeometry.count - 1

            FlightGeomIndx = oRCD.FlightGeometry.FindByID(i)

            ' For the last index the next point wraps to row 0, so a table of n rows yields n
            ' faces. Example: rows 0, 1 and 2 give faces joining 0-1, 1-2 and 2-0.
            If Not i = (oRCD.FlightGeometry.count - 1) Then
                NextIndx = oRCD.FlightGeometry.FindByID(i + 1)
            Else
                NextIndx = oRCD.FlightGeometry.FindByID(0)
            End If
            ' Corners go left-current, right-current, right-next, left-next, so each face outline
            ' runs around its perimeter. Example: WaistWidth 1.2 and X 5 give x values of 4.4 and
            ' 5.6.
            aFlightFaces(i, 0) = FlightGeomIndx.X - (oRCD.WaistWidth.value / 2)
            aFlightFaces(i, 1) = FlightGeomIndx.Y
            aFlightFaces(i, 2) = FlightGeomIndx.Z

            aFlightFaces(i, 3) = FlightGeomIndx.X + (oRCD.WaistWidth.value / 2)
            aFlightFaces(i, 4) = FlightGeomIndx.Y
            aFlightFaces(i, 5) = FlightGeomIndx.Z

            aFlightFaces(i, 6) = NextIndx.X + (oRCD.WaistWidth.value / 2)
            aFlightFaces(i, 7) = NextIndx.Y
            aFlightFaces(i, 8) = NextIndx.Z

            aFlightFaces(i, 9) = NextIndx.X - (oRCD.WaistWidth.value / 2)
            aFlightFaces(i, 10) = NextIndx.Y
            aFlightFaces(i, 11) = NextIndx.Z
        Next

        Dim aStepsFaces(,) As Object = New Object(0, 11) {}
        ReDim aStepsFaces(oRCD.StepsGeometry.count - 1, 11)

        StepsGeomIndx = oRCD.StepsGeometry.FindByID(0)
        NextStep = oRCD.StepsGeometry.FindByID(1)

        For i = 0 To oRCD.StepsGeometry.count - 1

            StepsGeomIndx = oRCD.StepsGeometry.FindByID(i)
            ' Step faces follow the same wrap-around and corner order as the flight faces, with
            ' the last step row paired with row 0.
            If Not i = (oRCD.StepsGeometry.count - 1) Then
                NextStep = oRCD.StepsGeometry.FindByID(i + 1)
            Else
                NextStep = oRCD.StepsGeometry.FindByID(0)
            End If

            aStepsFaces(i, 0) = StepsGeomIndx.X - (oRCD.WaistWidth.value / 2)
            aStepsFaces(i, 1) = StepsGeomIndx.Y
            aStepsFaces(i, 2) = StepsGeomIndx.Z

            aStepsFaces(i, 3) = StepsGeomIndx.X + (oRCD.WaistWidth.value / 2)
            aStepsFaces(i, 4) = StepsGeomIndx.Y
            aStepsFaces(i, 5) = StepsGeomIndx.Z

            aStepsFaces(i, 6) = NextStep.X + (oRCD.WaistWidth.value / 2)
            aStepsFaces(i, 7) = NextStep.Y
            aStepsFaces(i, 8) = NextStep.Z

            aStepsFaces(i, 9) = NextStep.X - (oRCD.WaistWidth.value / 2)
            aStepsFaces(i, 10) = NextStep.Y
            aStepsFaces(i, 11) = NextStep.Z
        Next

        'Combined array holder for flight and step faces
        AllFaces = Nothing
        ' The upper bound equals flight rows plus step rows minus one. Example: 3 flight rows
        ' (upper bound 2) and 4 step rows (upper bound 3) give 2 + 1 + 3 = 6, which means seven
        ' rows.
        ReDim AllFaces(UBound(aFlightFaces) + 1 + UBound(aStepsFaces), 11)

        Dim lFlights As Integer = 0
        Dim iFlights As Integer = UBound(aFlightFaces)
        Dim lSteps As Integer = 0
        Dim iSteps As Integer = UBound(aStepsFaces)
        Dim J As Integer
        Dim i1 As Integer


        For i = lFlights To iFlights
            For J = 0 To 11
                AllFaces(i, J) = aFlightFaces(i, J)
            Next J
        Next i

        ' When the flight loop ends, i holds iFlights + 1, which is the number of flight rows.
        ' That is why i + i1 places the step rows directly after the flight rows. Resetting i
        ' before this loop would overwrite the flight rows.
        For i1 = lSteps To iSteps
            For J = 0 To 11
                AllFaces(i + i1, J) = aStepsFaces(i1, J)
            Next J
        Next i1

        oRCD.Faces = AllFaces


        With oRCD
            ' InsertionPoints is reshaped to a single column holding one x, y, z point and then
            ' set to the origin. ReDim Preserve may only change the last dimension, so an existing
            ' array must already have a first upper bound of 2.
            ReDim Preserve .InsertionPoints(2, 0)
        End With


        oRCD.InsertionPoints(0, 0) = 0
        oRCD.InsertionPoints(1, 0) = 0
        oRCD.InsertionPoints(2, 0) = 0

        ' From here on DrgObj reports Face, and Faces holds the rows just built.
        oRCD.DrgObj = DrgObject.Face


    End Sub

    ''' <summary>
    ''' Writes a cylinder's side wall straight to a new DXF file named outputFilePath &amp;
    ''' HtmlFileName &amp; ".dxf", replacing any existing file. Isolines points are spaced
    ''' 2π/Isolines radians around Centre. Each neighbouring pair becomes a 3DFACE from z Centre(2)
    ''' up to z Elevation, so Elevation is the absolute top, not a height above the base. No end
    ''' caps are written. Isolines must be at least 1, otherwise PolyPnts is never allocated and
    ''' UBound fails after the loop.
    ''' </summary>
    Public Sub SolidCylinder(ByRef RC As RCDesignProperties, ByVal radius As Double, ByVal Centre() As Double, ByVal Isolines As Integer, ByVal Elevation As Double)

        Dim count As Integer
        Dim a As Double 'Incremental Angle between two Isolines
        Dim PolyPnts() As Double
        Dim PntIndx As Integer
        Dim fname As String = "SolidCylinder"
        Dim dwgname As String = RC.HtmlFileName
        Dim oFilePath As String = RC.outputFilePath

        Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter(oFilePath & dwgname & ".dxf", False)
        sw.AutoFlush = True

        ' The section opener and the entities header must come before the faces, and DXFEOF must
        ' follow them before Close. This gives the file its DXF framing.
        DXFStartSection(sw)
        DXFEntities(sw)

        Dim A1(2) As Double
        Dim B1(2) As Double
        Dim A2(2) As Double
        Dim B2(2) As Double

        a = 0
        For count = 0 To Isolines - 1
            ' PolyPnts grows by one x, y pair per isoline. PntIndx starts at 0 by default and
            ' always points just past the last stored pair.
            ReDim Preserve PolyPnts(1 + (count * 2))
            PolyPnts(PntIndx) = Centre(0) + radius * System.Math.Cos(a)
            PolyPnts(PntIndx + 1) = Centre(1) + radius * System.Math.Sin(a)
            PntIndx = PntIndx + 2
            a = a + ((6.283185307179586) / Isolines)
            ' From the second point on, the previous pair (PntIndx - 4, - 3) and the newest pair
            ' (PntIndx - 2, - 1) form one side face. Its corners are ordered bottom-previous,
            ' bottom-newest, top-newest, top-previous.
            If Not count = 0 Then
                A1(0) = PolyPnts(PntIndx - 4)
                A1(1) = PolyPnts(PntIndx - 3)
                A1(2) = Centre(2)
                B1(0) = PolyPnts(PntIndx - 2)
                B1(1) = PolyPnts(PntIndx - 1)
                B1(2) = Centre(2)
                A2(0) = PolyPnts(PntIndx - 2)
                A2(1) = PolyPnts(PntIndx - 1)
                A2(2) = Elevation
                B2(0) = PolyPnts(PntIndx - 4)
                B2(1) = PolyPnts(PntIndx - 3)
                B2(2) = Elevation

                DxfDefine3DFace(RC, A1, B1, A2, B2, sw)
            End If
        Next

        ' Closing face from the last point back to the first. Example: Isolines 4, radius 1 and
        ' centre (0, 0, 0) give points near (1, 0), (0, 1), (-1, 0) and (0, -1). The loop writes
        ' faces 0-1, 1-2 and 2-3, and this face joins 3-0.
        A1(0) = PolyPnts(UBound(PolyPnts) - 1)
        A1(1) = PolyPnts(UBound(PolyPnts))
        A1(2) = Centre(2)
        B1(0) = PolyPnts(0)
        B1(1) = PolyPnts(1)
        B1(2) = Centre(2)
        A2(0) = PolyPnts(0)
        A2(1) = PolyPnts(1)
        A2(2) = Elevation
        B2(0) = PolyPnts(UBound(PolyPnts) - 1)
        B2(1) = PolyPnts(UBound(PolyPnts))
        B2(2) = Elevation

        DxfDefine3DFace(RC, A1, B1, A2, B2, sw)
        DXFEOF(sw)
        sw.Close()

    End Sub


    ''' <summary>
    ''' Same geometry as SolidCylinder, but stored in Faces instead of written to a file. Faces is
    ''' sized to exactly Isolines rows. Row k holds the face between point k and point k + 1, and
    ''' the last row closes back to point 0.
    ''' </summary>
    Public Shared Sub CylinderAlgorithm(ByVal Centre() As Double, ByVal radius As Double, ByVal Isolines As Integer, ByVal Elevation As Double, ByRef Faces(,) As Object)

        Dim count As Integer
        Dim a As Double = 0 'Incremental Angle between two Isolines
        Dim PolyPnts() As Double
        Dim PntIndx As Integer

        ReDim Faces(Isolines - 1, 11)

        For count = 0 To Isolines - 1
            ReDim Preserve PolyPnts(1 + (count * 2))
            PolyPnts(PntIndx) = Centre(0) + radius * System.Math.Cos(a)
            PolyPnts(PntIndx + 1) = Centre(1) + radius * System.Math.Sin(a)
            PntIndx = PntIndx + 2
            a = a + ((6.283185307179586) / Isolines)
            If Not count = 0 Then
                ' The pair ending at point count is stored at row count - 1, so this block fills
                ' rows 0 to Isolines - 2.
                Faces(count - 1, 0) = PolyPnts(PntIndx - 4)
                Faces(count - 1, 1) = PolyPnts(PntIndx - 3)
                Faces(count - 1, 2) = Centre(2)
                Faces(count - 1, 3) = PolyPnts(PntIndx - 2)
                Faces(count - 1, 4) = PolyPnts(PntIndx - 1)
                Faces(count - 1, 5) = Centre(2)
                Faces(count - 1, 6) = PolyPnts(PntIndx - 2)
                Faces(count - 1, 7) = PolyPnts(PntIndx - 1)
                Faces(count - 1, 8) = Elevation
                Faces(count - 1, 9) = PolyPnts(PntIndx - 4)
                Faces(count - 1, 10) = PolyPnts(PntIndx - 3)
                Faces(count - 1, 11) = Elevation
            End If
        Next

        ' After the loop count equals Isolines, so count - 1 addresses the last row. That row
        ' receives the closing face from the last point back to the first. With Isolines 1 this
        ' face joins the single point to itself.
        Faces(count - 1, 0) = PolyPnts(UBound(PolyPnts) - 1)
        Faces(count - 1, 1) = PolyPnts(UBound(PolyPnts))
        Faces(count - 1, 2) = Centre(2)
        Faces(count - 1, 3) = PolyPnts(0)
        Faces(count - 1, 4) = PolyPnts(1)
        Faces(count - 1, 5) = Centre(2)
        Faces(count - 1, 6) = PolyPnts(0)
        Faces(count - 1, 7) = PolyPnts(1)
        Faces(count - 1, 8) = Elevation
        Faces(count - 1, 9) = PolyPnts(UBound(PolyPnts) - 1)
        Faces(count - 1, 10) = PolyPnts(UBound(PolyPnts))
        Faces(count - 1, 11) = Elevation

    End Sub


    ''' <summary>
    ''' Fills LocusPoints with Isolines points on a circle as flat x, y pairs, x at even indices and
    ''' y at odd ones. Points start at angle 0 and step 2π/Isolines with increasing angle. The ByRef
    ''' array is resized on each pass, so it ends with 2 × Isolines elements; with Isolines 0 or
    ''' less it is left as passed in. Example: Isolines 6, radius 2 and centre (1, 1) put the first
    ''' point at (3, 1) and the second near (2, 2.732).
    ''' </summary>
    Public Shared Sub CircleAlgorithm(ByVal Centre() As Double, ByVal radius As Double, ByVal Isolines As Integer, ByRef LocusPoints() As Double)

        Dim count As Integer
        Dim a As Double = 0 'Incremental Angle between two Isolines
        Dim PntIndx As Integer

        For count = 0 To Isolines - 1
            ReDim Preserve LocusPoints(1 + (count * 2))
            LocusPoints(PntIndx) = Centre(0) + radius * System.Math.Cos(a)
            LocusPoints(PntIndx + 1) = Centre(1) + radius * System.Math.Sin(a)
            PntIndx = PntIndx + 2
            a = a + ((6.283185307179586) / Isolines)
        Next

    End Sub

    Public Shared Sub DrawCirclePolylineOnAutoCAD()

    End Sub

#End Region


End Class
