' Draws the beam analysis diagrams (bending moment, deflection, shear force, load arrows and
' support symbols) onto named HTML canvases, and records the shear and moment each load adds at a
' chainage. The diagram routines take interleaved x,value pairs from a List(Of Double). They turn
' those pairs into pixel polylines using the origin array O and their scale factors. O is an array
' passed by reference value, so when a routine sets O(1) as its baseline, the caller's array
' changes too. The bending moment routine also writes report rows before it draws.
' CalculateLocationShears files each load contribution into a Hashtable under the start chainage
' of the interval that holds it.
Imports System.Math

Partial Public Class RCDesign
#Region "Calculations"

#Region "Diagrams"
    ''' <summary>
    ''' This sub will draw a diagram for bending Moments for end span
    ''' </summary>
    ''' <param name="L">The total lenght of beam</param>
    ''' <param name="O">The hot spot for the diagram canvas</param>
    ''' <param name="SFx">The horizontal(x) scale factor</param>
    ''' <param name="SFy">The vertical(y) scale factor</param>
    ''' <param name="BMCoords">The bending moment coordinates</param>
    ''' <param name="CN">The canvas name</param>
    ''' <param name="CNW">The canvas name width</param>
    ''' <param name="CNH">The canvas name height</param>
    ''' <param name="MaxBM1">The max value of bending moment 1</param>
    ''' <param name="MaxBM2">The max value of bending moment 2</param>
    ''' <param name="S1">The support 1 type </param>
    ''' <param name="S2">The support 2 type</param>
    ''' <param name="MaxBM3">The calculated max bending at span "a" </param>
    Private Shared Sub DiagramBendingMoments(ByVal L As Double, ByVal O() As Double, ByVal SFx As Double,
                                             ByRef SFy As Double, ByRef BMCoords As List(Of Double),
                                             ByVal CN As String, ByVal CNW As Double,
                                             ByVal CNH As Double, ByVal MaxBM1 As Double,
                                             ByVal MaxBM2 As Double, ByVal a As Double,
                                             ByVal S1 As RCDesign.Support, ByVal S2 As RCDesign.Support,
                                             ByRef MaxBM3 As Double)
        Try
            ' SP holds the start point (x, y) passed to AddArrow for the dimension arrows. IP is
            ' resized below to hold every plotted point plus the two end points.
            Dim SP(1) As Double, IP(0) As Double
            Dim h As Double = 0, XAtMax As Double, NetBM As Double
            Dim counter As Integer, MaxBM As Double, MaxY As Double, MaxX As Double
            Dim Leader As Double
            Dim MinOrd As Double, MaxOrd As Double ' *

            'make room for the end points
            ReDim Preserve IP(BMCoords.Count + 3)

            ' Keeps the end moment with the larger magnitude, sign included. For example, MaxBM1 =
            ' -40 and MaxBM2 = 25 give -40. On a tie in magnitude MaxBM2 wins.
            MaxBM = If(System.Math.Abs(MaxBM1) > System.Math.Abs(MaxBM2), MaxBM1, MaxBM2)

            MaxX = 0
            ' The value of MaxBM3 that comes in is discarded here. It is replaced by what
            ' MaxYwithX finds in the raw coordinate pairs, given a and MaxX.
            MaxBM3 = MaxYwithX(BMCoords, a, MaxX)

            ' With one end free and the other fixed, only the fixed-end moment is reported, and
            ' the net moment is MaxBM3 itself.
            If S1 = Support.Free AndAlso S2 = Support.Fixed Then
                WriteHtmlRow("FEM at support B", "Iteration Method", "Mba",
                             MaxBM3.ToString("###,##.00"), "kNm", "")
                NetBM = MaxBM3
            ElseIf S1 = Support.Fixed AndAlso S2 = Support.Free Then
                WriteHtmlRow("FEM at support A", "Iteration Method", "Mab",
                             MaxBM3.ToString("###,##.00"), "kNm", "")
                NetBM = MaxBM3
            Else
                WriteHtmlRow("FEM at support A", "Iteration Method", "Mab",
                     Convert.ToString(Math.Round(MaxBM1, 3)), "kNm", "")
                WriteHtmlRow("FEM at support B", "Iteration Method", "Mba",
                     Convert.ToString(Math.Round(MaxBM2, 3)), "kNm", "")
                WriteHtmlRow("Max Sagging Moment", "Iteration Method", "MaxMx+",
                     Convert.ToString(Math.Round(MaxBM3, 3)), "kNm", "Occurs at: " & a)
                ' Subtracts the magnitude of the straight end-moment line at x = a. For example,
                ' MaxBM1 = -30, MaxBM2 = -50, L = 10 and a = 4 give a line value of -30 +
                ' (-20/10)*4 = -38. With MaxBM3 = 60, that leaves NetBM = 22.
                NetBM = MaxBM3 - System.Math.Abs((MaxBM1 + ((MaxBM2 - MaxBM1) / L * a)))
                WriteHtmlRow("Net Sagging Moment", "The Difference", "NetMx+",
                     Convert.ToString(Math.Round(NetBM, 3)), "kNm",
                     " MaxBM3 - (MaxBM1 + (MaxBM2 - MaxBM1) / L.Value * a)")
            End If

            ' When both end moments are zero, the vertical scale below is taken from the net span
            ' moment instead.
            If MaxBM = 0 Then MaxBM = NetBM

            'create a hot spot for the end bending moment 1 and bending moment 2 and their diagrmas
            'bending moment scale factor
            If S2 = Support.Free Then
                ' With the right end free, the largest end moment fills 90% of the canvas height,
                ' and the baseline sits that far down. For example, CNH = 200 puts the axis at y =
                ' 180.
                SFy = (0.9 * CNH) / System.Math.Abs(MaxBM)
                O(1) = System.Math.Abs(MaxBM) * SFy
                'different for the cantilever
            ElseIf S1 = Support.Free Then
                SFy = (0.9 * CNH) / System.Math.Abs(MaxBM)
                ' With the left end free, the axis is placed 10 px from the top.
                O(1) = 10
            Else
                ' For two supported ends, the scale must fit both the end moment and the net
                ' sagging moment. For example, CNH = 200, MaxBM = -40 and NetBM = 20 give SFy = 3
                ' and a baseline at 120.
                SFy = (0.9 * CNH) / (System.Math.Abs(MaxBM) + System.Math.Abs(NetBM))
                O(1) = System.Math.Abs(MaxBM) * SFy
            End If

            'diagram area backgound
            HTMLCanvas(CN, CNW, CNH, "", "", "", "")

            'HTML box start left support
            Dim Lines(3) As Double
            ' Vertical line at the left support, from the axis to the scaled MaxBM1 ordinate, with
            ' its value printed 10 px past the end.
            Lines(0) = O(0)
            Lines(1) = O(1)
            Lines(2) = O(0)
            Lines(3) = O(1) + (MaxBM1 * SFy)
            HTMLText(CN, Lines(2), Lines(3) + 10, Math.Round(MaxBM1, 3).ToString, "blue", "blue")
            HTMLPolyline2D(CN, Lines, False, 1, False, "blue", "blue")
            'HTML box end right support
            ReDim Lines(3)
            ' The same kind of closing line at the right support, at x = O(0) + SFx*L, for MaxBM2.
            Lines(0) = O(0) + (SFx * L)
            Lines(1) = O(1) + (MaxBM2 * SFy)
            Lines(2) = O(0) + (SFx * L)
            Lines(3) = O(1)
            HTMLPolyline2D(CN, Lines, False, 1, False, "#ff0000", "blue")
            HTMLText(CN, Lines(0), Lines(1) + 10, Math.Round(MaxBM2, 3).ToString, "blue", "blue")
            '###########################################################################
            'The span X-axis 
            HTMLLineOrds(CN, O(0), O(1), O(0) + (SFx * L), O(1), 1, "blue")

            MaxOrd = MaxOrdinate(BMCoords, False)
            MinOrd = MinOrdinate(BMCoords, False)

            'The Bending Moment Digram Diagram
            '################################
            Dim X As Double = 0, Y As Double = 0, ctr As Integer = 0
            ' Fills IP with x,y pixel pairs. The first pair is pinned to MaxBM1 at the left end
            ' and the last pair to MaxBM2 at the right end. The interior pairs consume every
            ' BMCoords pair. IP has Count+4 slots, so it holds Count/2 + 2 points.
            For counter = 0 To IP.GetUpperBound(0) - 1 Step +2
                If counter = 0 Then
                    ' ctr is not advanced here, so the first coordinate pair is also plotted as
                    ' the first interior point.
                    IP(counter) = O(0) + (BMCoords(ctr) * SFx) 'X
                    IP(counter + 1) = O(1) + (MaxBM1 * SFy)    'Y
                ElseIf counter = IP.GetUpperBound(0) - 1 Then 'the last action
                    ctr -= 2
                    IP(counter) = O(0) + (SFx * L)     'X
                    IP(counter + 1) = O(1) + (MaxBM2 * SFy)     'Y
                Else    'all other
                    X = BMCoords(ctr)
                    ' Adds the straight end-moment line to the ordinate so the curve hangs from
                    ' the end moments. For example, X = 5, L = 10, MaxBM1 = -30, MaxBM2 = -50 and
                    ' an ordinate of 60 give Y = 60 - 40 = 20.
                    Y = BMCoords(ctr + 1) + (MaxBM1 + ((MaxBM2 - MaxBM1) / L * X))
                    IP(counter) = O(0) + (X * SFx) 'X
                    IP(counter + 1) = O(1) + (Y * SFy)  'Y
                    ctr += 2
                End If
            Next

            XAtMax = 0
            MaxY = 0

            HTMLPolyline2D(CN, IP, False, 0.75, False, "blue", "blue")

            ' Finds the peak again, this time on the plotted pixels. It then converts back to
            ' moment units by removing the baseline offset and dividing by SFy. XAtMax comes back
            ' in pixels and is turned into metres on the next line.
            MaxBM3 = (MaxYwithX(IP, XAtMax, MaxY) - O(1)) / SFy
            XAtMax = (XAtMax - O(0)) / SFx
            '####################################################################

            'add the max bending arrow for the end span bending moment diagram 
            Leader = 0.03 * CNW
            ' The horizontal arrows are a quarter of the pixel distance to the peak. One starts at
            ' the left end and one at the peak, at the peak's height, and the text between them
            ' gives that distance.
            h = 0.25 * XAtMax * SFx
            SP(0) = O(0) 'XStart
            SP(1) = O(1) + MaxBM3 * SFy 'YStart
            ' 2*Atan(1) is π/2, so the two horizontal arrows use the angles -π/2 and +π/2.
            AddArrow(SP, CN, Direction.Left, h, -2 * System.Math.Atan(1), Leader / 2)
            SP(0) = O(0) + (XAtMax * SFx) : SP(1) = O(1) + MaxBM3 * SFy
            AddArrow(SP, CN, Direction.Right, h, 2 * System.Math.Atan(1), Leader / 2)
            HTMLText(CN, O(0) + (XAtMax / 2 * SFx), O(1) + (NetBM * SFy), XAtMax.ToString("###,##.000"), "blue", "blue")
            HTMLText(CN, O(0) + (XAtMax * SFx), O(1) + (NetBM * SFy) + 20, NetBM.ToString("###,##.000"), "blue", "blue")
            SP(1) = O(1)
            ' Vertical dimension arrow from the axis at the peak x, with a length equal to the
            ' scaled peak moment.
            AddArrow(SP, CN, Direction.Up, MaxBM3 * SFy, 0, Leader / 2)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Shared Sub DiagramDeflection(ByVal L As Double, ByVal O() As Double, ByVal SFx As Double,
                                ByVal SFy As Double, ByVal Coords As List(Of Double), ByVal CN As String, ByVal CNW As Double,
                                ByVal CNH As Double, ByVal Interval As Double, ByVal S1 As RCDesign.Support, _
                                ByVal S2 As RCDesign.Support)
        Try
            Dim counter As Integer, ctr As Integer, MaxX As Double = 0
            Dim MaxY As Double, MinY As Double = 0

            Dim IP(0) As Double
            'make room for the end points
            ReDim Preserve IP(Coords.Count + 3)

            ' MaxYwithXAbs gives the deflection used for both the caption and the vertical scale.
            ' MaxX is the location printed in the caption.
            MaxY = MaxYwithXAbs(Coords, MaxX, MinY)

            HTMLCanvas(CN, CNW, CNH, "", "", "", CStr(Math.Round(MaxY, 2)) & " mm occurs at " & CStr(MaxX))
            ' The scale factors passed in are replaced here. The span fills 80% of the width and
            ' the peak deflection fills 80% of the height. For example, CNW = 500 and L = 10 give
            ' 40 px per metre.
            SFx = CNW * 0.8 / L
            SFy = 0.8 * CNH / MaxY
            O(1) = 10
            HTMLLineOrds(CN, O(0), O(1), O(0) + (SFx * L), O(1), 1, "blue")

            IP(0) = O(0) 'OX
            IP(1) = O(1)

            ctr = 0
            ' The first and last points sit on the axis (zero deflection), at the x of the first
            ' and last coordinates. Only the interior points carry the scaled deflection.
            For counter = 0 To IP.GetUpperBound(0) - 1 Step +2
                If counter = 0 Then
                    IP(counter) = O(0) + (Coords(ctr) * SFx) 'X
                    IP(counter + 1) = O(1)
                ElseIf counter = IP.GetUpperBound(0) - 1 Then 'the last action
                    ' Steps back to the last consumed pair so that the closing point sits at the
                    ' last coordinate's x.
                    ctr -= 2
                    IP(counter) = O(0) + (Coords(ctr) * SFx)
                    IP(counter + 1) = O(1)
                Else    'all other
                    IP(counter) = O(0) + (Coords(ctr) * SFx)
                    IP(counter + 1) = O(1) + (Coords(ctr + 1) * SFy)
                    ctr += 2
                End If
            Next

            HTMLPolyline2D(CN, IP, False, 1, False, "blue", "blue")
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Shared Sub DiagramShearForces(ByVal CN As String, _
                                    ByVal L As Double, ByVal O() As Double, _
                                    ByVal DSF As Double, ByVal DSFm As Double, _
                                    ByVal Coords As List(Of Double), _
                                    ByVal CNW As Double, ByVal CNH As Double)
        Try
            Dim counter As Integer, ctr As Integer
            Dim Min_Y As Double, Max_Y As Double

            Dim arr(0) As Double

            HTMLCanvas(CN, CNW, CNH, "", "", "", "")

            'make room for the end points
            ReDim Preserve arr(Coords.Count + 3)

            ' The vertical scale fits the full range of ordinates into CNH - 10 pixels. For
            ' example, Max = 50, Min = -30 and CNH = 170 give DSFm = 2.
            Max_Y = MaxOrdinate(Coords, False)
            Min_Y = MinOrdinate(Coords, False)
            DSFm = (CNH - 10) / (Max_Y - Min_Y)
            O(1) = Max_Y * DSFm + 10
            ' DSF and DSFm are ByVal, so these computed scales stay local. Only the O(1) baseline
            ' goes back to the caller.
            DSF = 0.9 * CNW / L
            HTMLLineOrds(CN, O(0), O(1), O(0) + (DSF * L), O(1), 1, "#0000ff")

            arr(0) = O(0) 'OX
            arr(1) = O(1)
            ctr = 0
            ' Same point layout as the other diagrams: the end points lie on the axis, and the
            ' interior points are offset by the scaled shear.
            For counter = 0 To arr.GetUpperBound(0) - 1 Step +2
                If counter = 0 Then
                    arr(counter) = O(0) + (Coords(ctr) * DSF) 'X
                    arr(counter + 1) = O(1)
                ElseIf counter = arr.GetUpperBound(0) - 1 Then 'the last action
                    ctr -= 2
                    arr(counter) = O(0) + (Coords(ctr) * DSF)
                    arr(counter + 1) = O(1)
                Else    'all other
                    arr(counter) = O(0) + (Coords(ctr) * DSF)
                    arr(counter + 1) = O(1) - (Coords(ctr + 1) * DSFm)
                    ctr += 2
                End If
            Next

            ' Labels the start point with the first ordinate divided by 1000 and rounded to 2
            ' places.
            HTMLText(CN, arr(0), arr(1) + 10, Convert.ToString(Math.Round(Coords(1) / (10 ^ 3), 2)), "", "blue")
            HTMLPolyline2D(CN, arr, True, 0.75, False, "blue", "blue")
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Shared Sub DiagramLoads(ByVal w As Double, ByVal a As Double, ByVal s As Double, _
            ByVal Rate As LoadorForce.Variation, ByVal EqExponent As Double, _
            ByVal LoadID As Integer, ByVal CN As String, ByVal SFx As Double, _
            ByVal SFy As Double, ByVal Origin() As Double, ByVal Pos() As Double, _
            ByVal LeaderSize As Double, ByVal SizePx As Double, ByVal Pattern As Integer)
        Dim WI As Double, c As Integer, k As Double, NoArr As Integer
        Dim Interval As Double
        Dim SP As Double 'starting value of the arrow size , For triangular Load
        SP = SizePx
        k = LeaderSize
        Interval = 0.1
        ' The arrow spacing grows with LoadID so that overlapping loads stay distinct. For
        ' example, s = 3 and LoadID = 5 give a spacing of 0.2 and NoArr = 15, so 16 arrows. A
        ' point load (s = 0) gives one arrow.
        NoArr = CInt(Math.Round(s / (Interval + (Interval * LoadID / 5)), 0))
        For c = 0 To NoArr
            If s = 0 Then
                Pos(0) = Origin(0) + (a * SFx)
                WI = w * SFy
            Else
                ' Spreads the arrows evenly from a to a + s in scaled units.
                Pos(0) = Origin(0) + (a * SFx) + ((c * s) / NoArr * SFx)
                WI = w * SFy
            End If
            Pos(1) = Origin(1)
            If s <> 0 Then 'Is triangular Load
                ' Distributed loads use a third of the arrowhead size; point loads keep the full
                ' size.
                SizePx = SP / 3
                If Rate = LoadorForce.Variation.Increasing Then
                    WI = EqHx(w, s, EqExponent, s * c / NoArr) * SFy
                ElseIf Rate = LoadorForce.Variation.Decreasing Then
                    WI = EqHx(w, s, EqExponent, s * (NoArr - c) / NoArr) * SFy
                Else 'uniform increase rate
                    WI = w * SFy
                End If
            Else 'uniform Loads
                WI = w * SFy
                SizePx = SP
            End If
            ' 4*Atan(1) is π, the angle passed for the downward arrows.
            AddArrow(Pos, CN, Direction.Down, WI, 4 * Math.Atan(1), SizePx)
        Next
        SizePx = SP
        If Pattern = 1 Then
            ' Pos still holds the last arrow's position, so the label is placed half the spread
            ' back from it and above the leader. Pattern 1 is labelled in kN, and every other
            ' pattern in kN/m.
            HTMLText(CN, Pos(0) - s / 2 * SFx, Pos(1) - LeaderSize - 10, "w: " & Math.Round(w, 2) & " kN", "Red", "")
        Else
            HTMLText(CN, Pos(0) - s / 2 * SFx, Pos(1) - LeaderSize - 10, "w: " & Math.Round(w, 2) & " kN/m", "Red", "")
        End If

    End Sub

    ''' <summary>
    ''' PinnedRollerSupport  (fixed = 1) 
    ''' </summary>
    Protected Friend Shared Sub HTMLPinnedRollerSupport(ByVal CN As String, ByVal sizePx As Double, ByVal Position() As Double, _
                ByVal Rotation As Double, ByVal IsFixed As Boolean, ByVal IsRoller As Boolean)
        Try
            Dim IP(5) As Double, Temp2(1) As Double, Temp3(1) As Double
            Dim Temp4() As Double
            Dim IsYAxis As Boolean
            Dim counter As Integer
            Dim ArrLgth As Integer = 0, Radius As Double
            Dim temp(0) As Double

            ' Builds a triangle in local coordinates: apex at the origin, base sizePx away, base
            ' width sizePx.
            IP(0) = 0 : IP(1) = 0
            IP(2) = IP(0) + (sizePx / 2) : IP(3) = IP(1) + sizePx
            IP(4) = IP(0) - (sizePx / 2) : IP(5) = IP(1) + sizePx
            Radius = sizePx / 10

            IsYAxis = True

            ' A pin gets one circle at the apex. A roller gets the apex circle plus three circles
            ' along the base (left, middle, right), each offset by one radius.
            If IsRoller = False Then
                ArrLgth = 2
                ReDim temp(ArrLgth - 1)
                temp(0) = IP(0) : temp(1) = IP(1)
            Else
                ArrLgth = 8
                ReDim temp(ArrLgth - 1)
                temp(0) = IP(0) : temp(1) = IP(1)
                temp(2) = IP(4) + Radius : temp(3) = IP(5) + Radius
                temp(4) = (IP(2) + IP(4)) / 2 : temp(5) = ((IP(3) + IP(5)) / 2) + Radius
                temp(6) = IP(2) - Radius : temp(7) = IP(3) + Radius
            End If

            ' Each triangle vertex is rotated by Transform first, then the whole shape is
            ' translated to Position by Move. The order matters, because rotation is about the
            ' local origin.
            For counter = 0 To 4 Step +2
                Temp2(0) = IP(counter) : Temp2(1) = IP(counter + 1)
                Temp4 = Transform(Temp2, Rotation, IsYAxis)
                IP(counter) = Temp4(0) : IP(counter + 1) = Temp4(1)
            Next
            Move(IP, Position)
            ' Each circle centre is rotated and kept in temp, then copied into Temp2 before Move.
            ' That way only the drawn copy is translated. Every circle is a full 2π arc.
            For counter = 0 To ArrLgth - 1 Step +2

                Temp2(0) = temp(counter) : Temp2(1) = temp(counter + 1)
                Temp4 = Transform(Temp2, Rotation, IsYAxis)
                temp(counter) = Temp4(0) : temp(counter + 1) = Temp4(1)
                Temp2(0) = temp(counter) : Temp2(1) = temp(counter + 1)
                Move(Temp2, Position)
                HTMLArc(CN, Temp2, Radius, 0, 2 * 4 * Atan(1), True, 1, True, "blue")
            Next

            HTMLPolyline2D(CN, IP, True, 1.0, True, "yellow", "blue")  'Solid Triangle
            ' Only pins get hatching: nine slanted strokes under the base, each sizePx/10 wide and
            ' sizePx/4 deep.
            If IsRoller = False Then
                For counter = 0 To 8
                    ReDim Temp3(3)
                    Temp3(0) = IP(4) + (sizePx / 10 * counter)
                    Temp3(1) = IP(5)
                    Temp3(2) = IP(4) + (sizePx / 10 * (counter + 1))
                    Temp3(3) = IP(5) + (sizePx / 4)
                    HTMLPolyline2D(CN, Temp3, False, 1, False, "blue", "blue")
                Next
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' FreeFixedSupport (fixed = 2 )
    ''' </summary>
    Protected Friend Shared Sub HTMLFreeFixedSupport(ByVal CN As String, ByVal sizePx As Double, ByVal Position() As Double, _
                                         ByVal Rotation As Double, ByVal IsFixed As Boolean)
        Try
            Dim IP(5) As Double, Temp2(1) As Double, Temp3(1) As Double
            Dim Temp4() As Double, IsYAxis As Boolean, ArrLgth As Integer = 0
            Dim counter As Integer, Radius As Double, temp(0) As Double
            IP(0) = 0 : IP(1) = 0
            IP(2) = IP(0) + (sizePx / 2) : IP(3) = IP(1) + sizePx
            IP(4) = IP(0) - (sizePx / 2) : IP(5) = IP(1) + sizePx
            Radius = sizePx / 10
            IsYAxis = True

            ' Nothing is drawn unless IsFixed is True.
            If IsFixed = True Then
                For counter = 0 To 4 Step +2
                    Temp2(0) = IP(counter) : Temp2(1) = IP(counter + 1)
                    Temp4 = Transform(Temp2, Rotation, IsYAxis)
                    IP(counter) = Temp4(0) : IP(counter + 1) = Temp4(1)
                Next
                Move(IP, Position)
                For counter = 0 To ArrLgth - 1 Step +2
                    Temp2(0) = temp(counter) : Temp2(1) = temp(counter + 1)
                    Temp4 = Transform(Temp2, Rotation, IsYAxis)
                    temp(counter) = Temp4(0) : temp(counter + 1) = Temp4(1)
                    Temp2(0) = temp(counter) : Temp2(1) = temp(counter + 1)
                    Move(Temp2, Position) : HTMLArc(CN, Temp2, Radius, 0, 2 * 4 * Atan(1), True, 1, True, "Red")
                Next
                ' Draws a line from the base midpoint to a point sizePx beyond the apex. That
                ' offset is applied after rotation and translation, so it is in canvas
                ' coordinates.
                ReDim Temp3(3)
                Temp3(0) = (IP(2) + IP(4)) / 2
                Temp3(1) = (IP(3) + IP(5)) / 2
                Temp3(2) = IP(0)
                Temp3(3) = IP(1) - sizePx
                HTMLPolyline2D(CN, Temp3, False, 0.5, False, "Red", "blue")
                ' Nine short hatch strokes along that line, each one sizePx/5 tall and reaching
                ' sizePx/7 to the side.
                For counter = 0 To 8
                    ReDim Temp3(3)
                    Temp3(0) = IP(0)
                    Temp3(1) = IP(1) - sizePx + ((sizePx / 5) * counter)
                    Temp3(2) = IP(0) - (sizePx / 7)
                    Temp3(3) = IP(1) - sizePx + ((sizePx / 5) * (counter + 1))
                    HTMLPolyline2D(CN, Temp3, False, 1, False, "Red", "blue")
                Next
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Calculates load and shear forces for beam analysis
    ''' </summary>
    Private Shared Sub CalculateLocationShears(ByVal Chainage As Double, _
                                               ByVal Nature As LoadorForce.Nature, ByVal rotation As LoadorForce.Rotation, _
                                               ByVal pattern As LoadorForce.LoadingPattern, _
                                               ByVal variation As LoadorForce.Variation, _
                                               ByVal Magnitude As Double, ByVal Angle As Double, _
                                               ByVal spread As Double, ByVal exponent As Double, _
                                               ByVal Interval As Double, ByVal Locations As Hashtable, _
                                               ByVal ShearLocations As List(Of Double), ByVal StartChainage As Double)
        ' Magnitude in kN,kN.m
        ' Angle in radians
        Try
            Dim ShearLocTemp As List(Of Shears)
            Dim shearLoc As Shears = New Shears()
            Dim count As Integer = Locations.Count
            Dim Iter As Integer = 0

            Dim EqArea As Double
            Dim EqHx As Double, xbar As Double
            ' Looks for the interval with ShearLocations(Iter-1) <= Chainage <
            ' ShearLocations(Iter). For example, locations 0,1,2,3 and Chainage 1.5 give Iter = 2,
            ' so the key is 1. If no interval matches, the loop ends with Iter = count, so the
            ' last location is used.
            For Iter = 1 To (count - 1)
                If ShearLocations(Iter - 1) <= Chainage AndAlso _
                    ShearLocations(Iter) > Chainage Then
                    Exit For
                End If
            Next
            If Locations(ShearLocations(Iter - 1)) IsNot Nothing Then
                ShearLocTemp = CType(Locations(ShearLocations(Iter - 1)), List(Of Shears))
            Else
                ShearLocTemp = New List(Of Shears)()
            End If
            shearLoc.Chinage = Chainage
            ' Every entry is stored as a concentrated force at its chainage, whatever the load's
            ' own pattern.
            shearLoc.Pattern = LoadorForce.LoadingPattern.PointLoad
            ' A CCW moment is stored as positive and a CW moment as negative, with no shear.
            If Nature = LoadorForce.Nature.Moment Then
                shearLoc.Shear = 0
                If rotation = LoadorForce.Rotation.CCW Then
                    shearLoc.Moment = Magnitude
                Else
                    shearLoc.Moment = Magnitude * -1
                End If
            ElseIf Nature = LoadorForce.Nature.Force Then
                ' Uses the component Magnitude*Sin(Angle), with its moment taken about chainage
                ' zero. For example, 10 kN at π/2 at chainage 2 gives Shear 10 and Moment 20.
                shearLoc.Shear = Magnitude * Sin(Angle)
                shearLoc.Moment = shearLoc.Shear * shearLoc.Chinage
            ElseIf Nature = LoadorForce.Nature.Load Then
                EqHx = 0
                EqArea = 0
                xbar = 0
                If pattern = LoadorForce.LoadingPattern.PointLoad Then
                    shearLoc.Shear = Magnitude * Sin(Angle)
                    shearLoc.Moment = shearLoc.Shear * shearLoc.Chinage
                ElseIf pattern = LoadorForce.LoadingPattern.UniformLoad Then
                    ' It is divided to interval
                    ' No R Transfer
                    ' force shearloc magnitude to interval size
                    shearLoc.Chinage = Chainage + (Interval / 2)
                    ' Turns the load intensity into the force on one strip, placed at the strip
                    ' midpoint. For example, 5 kN/m, Interval 0.5 and chainage 2 give 2.5 kN at
                    ' 2.25, with a moment of 5.625.
                    shearLoc.Shear = Magnitude * Sin(Angle) * Interval
                    shearLoc.Moment = shearLoc.Shear * shearLoc.Chinage
                ElseIf pattern = LoadorForce.LoadingPattern.TriangularLoad Then
                    '   The shearloc.Shear is integration of Eq.(triangular area) between the loaction
                    'and its increament
                    '____________________________________________________________________
                    '  Reactions at supports is calculated from  areas and moments of all 
                    ' location loads

                    'for increasing Eq, areamoments about support lower than load
                    If variation = LoadorForce.Variation.Increasing Then
                        ' EqArea and xbar come back filled in. They are used as the strip force
                        ' and as its offset from Chainage. An increasing load is measured from the
                        ' load start with no half-interval shift, while a decreasing one adds
                        ' Interval/2.
                        CalculateEquationAreaMoments(Magnitude, spread, exponent, Chainage - StartChainage, _
                                    Math.Round(Interval, 2), EqArea, EqHx, Rate.Increasing, xbar)
                        shearLoc.Chinage = Chainage + xbar
                        shearLoc.Shear = EqArea * Sin(Angle)
                        shearLoc.Moment = shearLoc.Shear * shearLoc.Chinage
                    Else ' for decreasing Eq
                        CalculateEquationAreaMoments(Magnitude, spread, exponent, Chainage - _
                            StartChainage + Interval / 2, Math.Round(Interval, 2), EqArea, EqHx, _
                            Rate.Decreasing, xbar)
                        shearLoc.Chinage = Chainage + xbar
                        shearLoc.Shear = EqArea * Sin(Angle)
                        shearLoc.Moment = shearLoc.Shear * shearLoc.Chinage
                    End If
                ElseIf pattern = LoadorForce.LoadingPattern.EquationLoad Then
                    ' Equation loads shift by half an interval in both the increasing and the
                    ' decreasing case. The interval is rounded to 2 places before the call.
                    If variation = LoadorForce.Variation.Increasing Then
                        CalculateEquationAreaMoments(Magnitude, spread, exponent, Chainage - _
                                    StartChainage + Interval / 2, Math.Round(Interval, 2), _
                                    EqArea, EqHx, Rate.Increasing, xbar)
                        shearLoc.Chinage = Chainage + xbar
                        shearLoc.Shear = EqArea * Sin(Angle)
                        shearLoc.Moment = shearLoc.Shear * shearLoc.Chinage
                    Else
                        CalculateEquationAreaMoments(Magnitude, spread, exponent, Chainage - _
                            StartChainage + Interval / 2, Math.Round(Interval, 2), EqArea, _
                            EqHx, Rate.Decreasing, xbar)
                        shearLoc.Chinage = Chainage + xbar
                        shearLoc.Shear = EqArea * Sin(Angle)
                        shearLoc.Moment = shearLoc.Shear * shearLoc.Chinage
                    End If
                End If
            End If
            ' Appends the contribution, so several loads in the same interval build up under one
            ' key.
            ShearLocTemp.Add(shearLoc)
            Locations(ShearLocations(Iter - 1)) = ShearLocTemp
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region
End Class
