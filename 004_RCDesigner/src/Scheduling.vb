''' <summary>
''' Holds shared scheduling routines for construction work. Some routines work through fixed sample
''' task timings. One draws a task network onto an HTML canvas through RCDesign. The rest build
''' lookup tables of task groups, units, resources and sub-tasks. CriticalDuration calls Units,
''' TaskGroups, Tasks, ResourcesGroups, Resources and then SubTasks, and earlier results are fed
''' into later calls, so that order matters. GraphActivity must keep RCDesign's order: create, open,
''' title row, canvas, drawing calls, closing tags, close. No state is kept between calls; every
''' routine works only on local arrays.
''' </summary>
Public Class Scheduling

    '---------------------------------------------------------------------------------------------------------------------------------------------------------
    '      Shortest Job First Scheduling
    '---------------------------------------------------------------------------------------------------------------------------------------------------------
    Public Shared Sub ShortestJobFirstScheduling()
        ' A has four elements (0 to 3); A(3) is never set and stays 0.
        Dim A(3) As Integer 'Number Of Tasks
        Dim t(3) As Integer
        Dim R(3) As Integer
        Dim S() As Integer
        Dim N As Integer
        Dim i As Integer
        A(0) = 24
        A(1) = 3
        A(2) = 3
        R(3) = 4
        Dim SM As Integer
        ' The loop covers indices 0 to 2 and assigns rather than adds, so SM ends as A(2) = 3.
        For i = 0 To UBound(A) - 1
            SM = A(i)
        Next i
        ' 3 / 3 gives 1.0 as a Double, which is rounded back into the Integer SM, so SM = 1.
        SM = SM / UBound(A)
        For i = 0 To UBound(A)
            ' Each pass overwrites R(0), so it ends as A(3) = 0.
            R(0) = A(i)
        Next
        t(0) = SM + t(0)
        For i = 0 To UBound(A)
            ' R(1) ends as SM + A(3) = 1 + 0 = 1.
            R(1) = SM + A(i)
        Next
        ' N was never assigned, so it is 0 and S gets a single element.
        ReDim S(N)
    End Sub
    '---------------------------------------------------------------------------------------------------------------------------------------------------------
    '      Q-Scheduling
    '---------------------------------------------------------------------------------------------------------------------------------------------------------
    Public Shared Sub QScheduling()
        ' K, D and W are 2 by 3 tables: row 0 and row 1 are two series of three durations each.
        Dim K(,) As Integer
        Dim A(1) As Integer
        Dim D(,) As Integer
        Dim C(1) As Integer
        Dim W(,) As Integer
        Dim V(1) As Integer
        ReDim K(1, 2)
        ReDim D(1, 2)
        ReDim W(1, 2)
        K(0, 0) = 1
        K(0, 1) = 3
        K(0, 2) = 2
        K(1, 0) = 1
        K(1, 1) = 2
        K(1, 2) = 1
        D(0, 0) = 2
        D(0, 1) = 1
        D(0, 2) = 1
        D(1, 0) = 1
        D(1, 1) = 1
        D(1, 2) = 1
        W(0, 0) = 3
        W(0, 1) = 2
        W(0, 2) = 3
        W(1, 0) = 2
        W(1, 1) = 1
        W(1, 2) = 2

        Dim X(3) As Integer
        Dim XN(8) As Integer
        Dim i As Integer
        ' XN lays row 0 of K, D and W end to end: XN = 1,3,2, 2,1,1, 3,2,3.
        For i = 0 To 2
            XN(i) = K(0, i)
        Next i
        For i = 0 To 2
            XN(i + 3) = D(0, i)
        Next i
        For i = 0 To 2
            XN(i + 6) = W(0, i)
        Next i
        Dim ES(), EF() As Integer

        Dim XN1(8) As Integer
        ' XN1 is built the same way from row 1: 1,2,1, 1,1,1, 2,1,2.
        For i = 0 To 2
            XN1(i) = K(1, i)
        Next i
        For i = 0 To 2
            XN1(i + 3) = D(1, i)
        Next i
        For i = 0 To 2
            XN1(i + 6) = W(1, i)
        Next i

        ' ES and EF have 18 slots, 0 to 17; slots 0 to 8 belong to XN and slots 9 to 17 to XN1.
        ReDim ES(17), EF(17)
        ES(0) = 0
        ' ES is a running sum of XN and each EF equals the next ES: ES(0..8) =
        ' 0,1,4,6,8,9,10,13,15 and EF(0..7) = 1,4,6,8,9,10,13,15.
        For i = 1 To 8
            ES(i) = ES(i - 1) + XN(i - 1)
            EF(i - 1) = ES(i - 1) + XN(i - 1)
        Next
        ' After the loop i is 9, so this sets EF(8) = ES(8) + XN(8) = 15 + 3 = 18.
        EF(i - 1) = ES(i - 1) + XN(i - 1)

        ' The second series starts from EF(1) onward: ES(9) = EF(1) = 4 and EF(9) = 4 + XN1(0) =
        ' 5, continuing up to ES(16) = EF(8) = 18.
        For i = 0 To 7
            ES(i + 9) = EF(i + 1)
            EF(i + 9) = ES(i + 9) + XN1(i)
        Next
        ' With i now 8, this sets ES(17) = ES(16) + XN1(7) = 18 + 1 = 19 and then EF(17) = 19 +
        ' XN1(8) = 21.
        ES(i + 9) = ES(UBound(ES) - 1) + XN1(i - 1)
        EF(i + 9) = ES(i + 9) + XN1(i)
    End Sub
    '---------------------------------------------------------------------------------------------------------------------------------------------------------
    '      Critical Path planning (CPM)
    '---------------------------------------------------------------------------------------------------------------------------------------------------------
    Public Shared Sub GraphActivity()
        Dim CF As Double
        Dim A() As Double 'Line x, y coordinates
        Dim RN() As Double 'Start point x, y coordinates
        Dim Rh, Rw As Double
        Dim Gr(,) As Object
        Dim SF As String
        Dim HS As Object

        Dim BH, BV As Double

        ' BH and BV are the canvas width and height in the units HTMLCanvas takes; node radii and
        ' the start point are fractions of them.
        BH = 800
        BV = 800
        Rh = 5
        Rw = 5
        HS = "CPM"
        SF = "CPM"

        'this is to create a new HTML file
        RCDesign.CreateHTML(HS, "D:\")

        'this is to open a new HTML file
        RCDesign.OpenHTML(HS, "D:\")

        'this is to write something in the new HTML file
        RCDesign.WriteHtmlTitleRow(SF, True)

        'this is a new HTML canvas for a drawing
        SF = "CPM"
        RCDesign.HTMLCanvas(SF, BH, BV, "", "", "", "")

        ReDim A(0 To 3), RN(0 To 1)
        ' The start node sits at 10% of each side, (80, 80) for an 800 by 800 canvas.
        RN(0) = 0.1 * BH
        RN(1) = 0.1 * BV
        Dim cn1(0 To 1) As Double


        'Table Index
        Dim TR(0 To 5, 1) As Object
        ' Column 0 is the task name and column 1 its predecessor; T1 to T3 have none, and T4 to T6
        ' follow T2.
        TR(0, 0) = "T1"
        TR(0, 1) = ""
        TR(1, 0) = "T2"
        TR(1, 1) = ""
        TR(2, 0) = "T3"
        TR(2, 1) = ""
        TR(3, 0) = "T4"
        TR(3, 1) = "T2"
        TR(4, 0) = "T5"
        TR(4, 1) = "T2"
        TR(5, 0) = "T6"
        TR(5, 1) = "T2"

        ' Arrays are reference types, so Gr and TR are the same array and blanking Gr(II, 0) below
        ' also blanks the names in TR.
        Gr = TR

        Dim LL As Double = 100.0

        ' RN1 holds x,y pairs: (5 + 1) * 2 + 1 = 13 as the upper bound gives 14 slots, one pair
        ' for the start node and one for each of the six tasks.
        Dim RN1(0 To (UBound(TR, 1) + 1) * 2 + 1) As Double
        Dim RECB() As Object
        Dim X As Integer
        Dim DEM As Integer 'Var for Dem Node
        Dim I As Integer

        ' X steps 0, 2, ..., 12, giving seven passes. The first draws the start node. Each later
        ' pass handles task I, stores its node in RN1(X) and RN1(X + 1), and then advances I, so X
        ' = 2 * (I + 1).
        For X = 0 To UBound(RN1) Step 2
REM This is For the First Task
            If X = 0 Then
                RN1(0) = RN(0)
                RN1(1) = RN(1)
                'This for center of the circle
                cn1(0) = RN1(0)
                cn1(1) = RN1(1)
                'This for circle radius
                Dim R As Double
                ' The node radius is 1% of the width, 8 for BH = 800.
                R = 0.01 * BH
                ' A full circle from 0 to 2π is drawn in yellow at the start point.
                RCDesign.HTMLArc(SF, cn1, R, 0, (2 * Math.PI), True, 1, True, "yellow")
                Continue For

            Else
                Dim II As Integer
                ' Each pass rescans TR. Rows with no predecessor add to DEM, which is never reset
                ' and so grows by 3 every pass. They also set RECB to that row index (keeping
                ' earlier values) with an empty entry.
                For II = 0 To UBound(TR)
                    If TR(II, 1) = "" Then
                        DEM = DEM + 1
                        ReDim Preserve RECB(II)
                        RECB(II) = ""
                        Gr(II, 0) = ""
                    End If
                Next
                II = 0
                ' RECB(0) is empty, so this branch takes tasks whose predecessor is empty (T1 to
                ' T3).
                If TR(I, 1) = RECB(II) Then
                    ' CF is π/4 divided by DEM. For I = 1, DEM is 6 and CF is π/24.
                    CF = (Math.Atan(1)) / DEM

                    ' The node goes LL = 100 to the right of the start and 100·tan(I·CF) below it.
                    ' For I = 1 that is (180, 80 + 13.2).
                    RN1(X) = RN1(0) + LL
                    RN1(X + 1) = RN1(1) + LL * Math.Tan(I * CF)

                    'Values Of A
                    A(0) = RN1(0)
                    A(1) = RN1(1)
                    A(2) = RN1(X)
                    A(3) = RN1(X + 1)
REM Drawing Final Work

                    'Drawing a line along A
                    cn1(0) = A(2)
                    cn1(1) = A(3)

                    'This for circle draw radious
                    Dim R As Double
                    R = 0.01 * BH
                    RCDesign.HTMLArc(SF, cn1, R, 0, (2 * Math.PI), True, 1, True, "yellow")
                    ' A blue polyline is drawn along A, from the start node to the node just
                    ' circled.
                    RCDesign.HTMLPolyline2D(SF, A, False, 0.75, False, "blue", "blue")

                    'This is to Increment the Counter 4 Variables as Arrays
                    II = II + 1
                Else
                    ' Tasks with a predecessor land here. Rows sharing task I's predecessor add to
                    ' DEM, and RECB is extended to that row index holding the predecessor's name.
                    ' For T4 this fills RECB(3..5) with "T2".
                    For II = 0 To UBound(TR, 1)
                        If TR(II, 1) = TR(I, 1) Then
                            DEM = DEM + 1
                            ReDim Preserve RECB(II)
                            RECB(II) = TR(I, 1)
                        End If
                    Next
' RECB(I) holds task I's predecessor after the loop above, so the drawing runs for T4 to T6.
FinalWork:          If TR(I, 1) = RECB(I) Then

                        CF = (Math.Atan(1)) / DEM

                        ' Both coordinates of the new node are offset from RN1(I), with the same
                        ' LL and tan(I·CF) as above. The segment in A still starts at the start
                        ' node.
                        RN1(X) = RN1(I) + LL
                        RN1(X + 1) = RN1(I) + LL * Math.Tan(I * CF)

                        'Values Of A
                        A(0) = RN1(0)
                        A(1) = RN1(1)
                        A(2) = RN1(X)
                        A(3) = RN1(X + 1)
REM Drawing Final Work

                        'Drawing a line along A
                        cn1(0) = A(2)
                        cn1(1) = A(3)
                        'This for circle draw radious
                        Dim R As Double
                        R = 0.01 * BH
                        RCDesign.HTMLArc(SF, cn1, R, 0, (2 * Math.PI), True, 1, True, "yellow")
                        RCDesign.HTMLPolyline2D(SF, A, False, 0.75, False, "blue", "blue")

                        'This is to Increment the Counter 4 Variables as Arrays
                        II = II + 1
                    End If
                End If
                I = I + 1
            End If
        Next

        'Closing the HTML file after completion
        RCDesign.WriteLine("</TABLE>")
        RCDesign.WriteLine("</BODY>")
        RCDesign.WriteLine("</HTML>")
        RCDesign.CloseHTMLFile()

    End Sub
    '---------------------------------------------------------------------------------------------------------------------------------------------------------
    '      Critical Duration Model
    '---------------------------------------------------------------------------------------------------------------------------------------------------------
    Public Shared Sub CriticalDuration()
        ' The local results are only built here and are not returned.
        Dim RG() As Object
        Dim RSG() As Object
        Dim RN(,) As Object
        Dim RU() As Object
        Dim TASK(,) As Object
        Dim MX(,) As Object
        Dim N As Integer
        Dim Ref As String
        Dim X1, B2, D1 As Double
        Dim Dur As Integer

        ' Units must run before Tasks and Resources, which both take its array.
        RU = Units()
        RG = TaskGroups()
        ' Tasks writes into elements 0 to 3 of both RG and RU, because array elements changed
        ' inside a callee are seen by the caller even when the array is passed ByVal. Resources
        ' reads RU(3) to RU(5), and of these only RU(3) is rewritten, with the same "Cum".
        TASK = Tasks(RG, RU)
        RSG = ResourcesGroups()
        RN = Resources(RSG, RU)

        ' N = 4 makes SubTasks return 5 identical columns (0 to 4).
        N = 4
        Ref = "Gp1"
        X1 = 1.9
        B2 = 1.3
        D1 = 2.1
        Dur = 1

        ' TASK(0, 0) is the first task's code, "Exn"; X1, B2 and D1 go in as L, B and D.
        MX = SubTasks(N, TASK(0, 0), Ref, X1, B2, D1, Dur)
    End Sub
    '---------------------------------------------------------------------------------------------------------------------------------------------------------
    '           A set of Groups of Tasks
    '---------------------------------------------------------------------------------------------------------------------------------------------------------
    Public Shared Function TaskGroups() As Object
        ' Four slots but three names; TG(3) stays Nothing until Tasks fills it.
        Dim TG(0 To 3) As Object
        TG(0) = "Earth Works"
        TG(1) = "Roads Bases"
        TG(2) = "Concrete Works"
        Return TG
    End Function
    '---------------------------------------------------------------------------------------------------------------------------------------------------------
    '       A set of Tasks
    '---------------------------------------------------------------------------------------------------------------------------------------------------------
    Public Shared Function Tasks(ByVal tg() As Object, ByVal tu() As Object) As Object
        ' N holds one code per task, and its index is the task's column in TaskList.
        Dim N(0 To 3) As Object 'Number Of Tasks
        Dim I As Integer
        Dim TE(0 To 3) As Object
        Dim TD(0 To 3) As Object
        ' TaskList has rows code, group, unit, TD and TE, with one column per task.
        Dim TaskList(0 To 4, 0 To 3) As Object

        N(0) = "Exn"
        N(1) = "PCCM10"
        N(2) = "FootgM20"
        N(3) = "Col"

        ' These writes go into the caller's arrays, so tg and tu must each have at least four
        ' elements.
        tg(0) = "Earth Works"
        tg(1) = "Concrete Works"
        tg(2) = "Concrete Works"
        tg(3) = "Concrete Works"

        tu(0) = "Cum"
        tu(1) = "Cum"
        tu(2) = "Cum"
        tu(3) = "Cum"

        TD(0) = "Cum"
        TD(1) = "Cum"
        TD(2) = "Cum"
        TD(3) = "Cum"

        TE(0) = "Cum"
        TE(1) = "Cum"
        TE(2) = "Cum"
        TE(3) = "Cum"

        For I = 0 To 3
            TaskList(0, I) = N(I)
            TaskList(1, I) = tg(I)
            TaskList(2, I) = tu(I)
            TaskList(3, I) = TD(I)
            TaskList(4, I) = TE(I)
        Next
        Return TaskList
    End Function
    '---------------------------------------------------------------------------------------------------------------------------------------------------------
    '               A set of resources 
    '---------------------------------------------------------------------------------------------------------------------------------------------------------
    Public Shared Function ResourcesGroups() As Object
        ' Resources reads indices 0, 1 and 3 of this array, so their order matters.
        Dim RG(0 To 3) As Object
        RG(0) = "Machinery"
        RG(1) = "Materials"
        RG(2) = "Manpower"
        RG(3) = "Contract"
        Return RG
    End Function
    '---------------------------------------------------------------------------------------------------------------------------------------------------------
    '           A set of Units
    '---------------------------------------------------------------------------------------------------------------------------------------------------------
    Public Shared Function Units() As Object
        ' Resources picks Cum, tonnes and Hr by index (3, 4 and 5), so reordering this list
        ' changes its units.
        Dim U(0 To 6) As Object
        U(0) = "Nr"
        U(1) = "m"
        U(2) = "Sqm"
        U(3) = "Cum"
        U(4) = "tonnes"
        U(5) = "Hr"
        U(6) = "$"
        ' Visual Basic names are case-insensitive, so u is the array U.
        Return u
    End Function
    '---------------------------------------------------------------------------------------------------------------------------------------------------------
    '           A set of Resources
    '---------------------------------------------------------------------------------------------------------------------------------------------------------
    Public Shared Function Resources(ByVal ResourcesGroups() As Object, ByVal Units() As Object) As Object
        ' Rows are group, name and unit, with one column per resource. Column 0 is Materials,
        ' Cement, tonnes.
        Dim RN(0 To 2, 0 To 4) As Object 'Resources Groups
        RN(0, 0) = ResourcesGroups(1)
        RN(1, 0) = "Cement"
        RN(2, 0) = Units(4)
        RN(0, 1) = ResourcesGroups(1)
        RN(1, 1) = "Sand"
        RN(2, 1) = Units(3)
        RN(0, 2) = ResourcesGroups(1)
        RN(1, 2) = "Aggregates"
        RN(2, 2) = Units(3)
        RN(0, 3) = ResourcesGroups(0)
        RN(1, 3) = "Mixer"
        RN(2, 3) = Units(5)
        ' The caller's groups array needs at least four elements and its units array at least six.
        RN(0, 4) = ResourcesGroups(3)
        RN(1, 4) = "Laying Charges"
        RN(2, 4) = Units(5)
        Return RN
    End Function
    '---------------------------------------------------------------------------------------------------------------------------------------------------------
    '   Builds a table of sub-tasks with their reference, dimensions and duration
    '---------------------------------------------------------------------------------------------------------------------------------------------------------
    Public Shared Function SubTasks(ByRef n As Integer, ByVal tn As String, ByVal Ref As String, ByVal L As Double, ByVal B As Double, ByVal D As Double, ByVal Dur As Integer) As Object
        Dim I As Integer
        ' The columns run from 0 to n, so there are n + 1 of them. n is passed ByRef but never
        ' changed here.
        Dim a(0 To 5, 0 To n) As Object

        ' Every column gets the same name, reference, L, B, D and duration, with one row each.
        For I = 0 To n
            a(0, I) = tn
            a(1, I) = Ref
            a(2, I) = L
            a(3, I) = B
            a(4, I) = D
            a(5, I) = Dur
        Next
        Return a
    End Function

End Class
