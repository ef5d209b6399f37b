' Sizes the longitudinal reinforcement of rectangular sections and prepares data for the strength
' calculations. The two rebar-set routines grow a bar table until its area, as summed by
' GetAreaRebars, reaches the area implied by a steel percentage. They return the table, its area
' and a text label, and can also write an HTML report row. Y_Intercept reports the
' pure-compression point, and getStressesAndStrains turns bar coordinates into per-layer strain
' and stress rows. ColumnSectionWithTies draws the section outline, then hands off to the bar
' layout routine that fills RebarCoords. Bar tables hold the bar count in column 0 and the
' diameter in column 1.
Imports System.Data.SqlClient
Imports <xmlns:aec="AEC/UnitSystems">
Imports AEC.UnitSystems
Imports System.Globalization.CultureInfo
Imports System.Math


Partial Public Class RCDesign
    ''' <summary>
    ''' Sums count × (π/4) × diameter² over every row, because Atan(1) is π/4, and rounds each row
    ''' to a whole mm². For example, a row (4, 20) adds Round(4 × 0.7854 × 400) = 1257.
    ''' </summary>
    Public Shared Function GetAreaRebars(ByVal ReBars As Object(,)) As Area
        Dim Area As New Area
        For i = 0 To UBound(ReBars, 1)
            Area.value = Area.value + Math.Round(ReBars(i, 0) * Math.Atan(1) * ReBars(i, 1) ^ 2, 0)
        Next
        Return Area
    End Function

    ''' <summary>
    ''' Starts with four corner bars of the smallest diameter. Each pass adds one more row of 4 or 2
    ''' bars. If the bars no longer fit on the perimeter, it restarts with the next larger corner
    ''' diameter. It stops once the area reaches 98% of the target or first exceeds it. The returned
    ''' area is the final table's area, which may be below the target when even the largest diameter
    ''' cannot fit.
    ''' </summary>
    Public Shared Sub RebarSetNumbersBeams(ByVal RC As RCDesignProperties, ByVal p1 As Percentage, ByVal b As Length, ByVal de As Length, ByVal dec As Length, ByVal minSp As Length, ByVal bDiaMin As Length, ByRef ReBars(,) As Object, ByRef Asg As Area, ByRef stg As String, ByVal WriteToFile As Boolean)

        Dim rir As Integer = 2, rir2 As Integer = 2, AstRMain As Double = RC.tblSteelMain.FindByID(0).AstR
        For Each row As MyTables.tblSteelMainRow In RC.tblSteelMain
            Dim AstR As Double = row.AstR
            If AstRMain < AstR Then AstRMain = AstR
        Next

        Dim ReBarSet(5) As Double

        ' Target area from the steel percentage: with 1% of 300 × 500, Asg = 1500 mm².
        Asg.value = p1.value / 100 * b.value * de.value
        ReBarSet(0) = 10
        ReBarSet(1) = 12
        ReBarSet(2) = 16
        ReBarSet(3) = 20
        ReBarSet(4) = 25
        ReBarSet(5) = 28
        bDiaMin.value = ReBarSet(0)
        Dim riLoc1 As Integer, rjLoc1 As Integer, riLoc2 As Integer, rjLoc2 As Integer, rCnt As Integer, d1 As Double, d2 As Double, ri As Integer, rj As Integer, rtblSteelMain As Integer, rtblSteelMain2 As Integer
        Dim [As] As Area
        ' d2 keeps the incoming cover, so each pass adds half of the current bar diameter to the
        ' original value rather than to the previous pass's result.
        d2 = dec.value
        rCnt = 0 : rj = 0 : ri = 0 : rtblSteelMain = 0
        Do
            ' ReDim clears the table on every pass, so all rows are rebuilt from ri and rj each
            ' time.
            ReDim ReBars(ri, 1)
            ReBars(0, 0) = 4
            ReBars(0, 1) = ReBarSet(rj)
            dec.value = d2 + ReBarSet(rj) / 2
            [As] = GetAreaRebars(ReBars)

            If [As].value > Asg.value Then Exit Do
            ' Number of bars that fit along the width and along the depth at a pitch of minSp plus
            ' the current diameter. With b 300, de 500, dec 45 and a pitch of 35: Fix(210/35) = 6
            ' and Fix(410/35) = 11.
            riLoc1 = Fix((b.value - 2 * dec.value) / (minSp.value + bDiaMin.value))
            riLoc2 = Fix((de.value - 2 * dec.value) / (minSp.value + bDiaMin.value))

            If ri <> 0 Then
                ' Extra rows carry 4 bars when the target exceeds two bars of the current
                ' diameter, otherwise 2. They use the next smaller diameter, or the same one when
                ' rj is already the smallest.
                rtblSteelMain2 = If(Asg.value / (Math.Atan(1) * ReBarSet(rj) ^ 2) > 2, 4, 2)
                For rj2 = 1 To ri
                    ReBars(rj2, 0) = rtblSteelMain2
                    ReBars(rj2, 1) = If(rj > 0, ReBarSet(rj - 1), ReBarSet(rj))
                Next
            End If

            rtblSteelMain2 = 0
            For rj2 = 0 To ri
                rtblSteelMain2 = rtblSteelMain2 + ReBars(rj2, 0)
            Next

            ' The perimeter holds 2 × riLoc1 + 2 × riLoc2 bars, which is 34 in the example above.
            ' Exceeding it drops the extra rows and moves to a larger corner diameter.
            If rtblSteelMain2 > 2 * riLoc1 + 2 * riLoc2 Then
                ' With no larger diameter left, the current, overfull table is the one returned.
                If rj = UBound(ReBarSet) Then Exit Do
                ri = 0
                rj = rj + 1
                bDiaMin.value = ReBarSet(rj)
            Else
                [As] = GetAreaRebars(ReBars)
                If [As].value > Asg.value Then Exit Do
                ri = ri + 1
            End If
        Loop Until [As].value >= Asg.value * 0.98
        Asg = GetAreaRebars(ReBars)
        ' The corner row is never smaller than any extra row, so its diameter is reported as the
        ' largest bar.
        bDiaMin.value = ReBars(0, 1)

        ' Rows of equal diameter that sit next to each other are merged into one label. For
        ' example, (4,16),(2,12),(2,12) gives "4-16&Phi;+4-12&Phi;".
        For i = 0 To UBound(ReBars, 1)
            If i = 0 Then
                ri = ReBars(i, 0)
                stg = ""
                ' A single-row table is labelled at once, because the merging branch below never
                ' runs for it.
                If UBound(ReBars, 1) = 0 Then stg = ReBars(i, 0) & "-" & ReBars(i, 1) & "&Phi;"
            Else
                If ReBars(i, 1) = ReBars(i - 1, 1) Then
                    ri = ri + ReBars(i, 0)
                    If i = UBound(ReBars, 1) Then stg = stg & ri & "-" & ReBars(i, 1) & "&Phi;"
                Else
                    ' Closes the previous run of equal diameters when the diameter changes, then
                    ' starts a new count.
                    stg = stg & ri & "-" & ReBars(i - 1, 1) & "&Phi;" & "+"
                    ri = ReBars(i, 0)
                    If i = UBound(ReBars, 1) Then stg = stg & ri & "-" & ReBars(i, 1) & "&Phi;"
                End If
            End If
        Next

        If WriteToFile Then WriteHtmlRow("Main steel provided", stg, "As", Format(Asg.value, "###,000"), "mm^2", "Largest bar dia " & bDiaMin.value)
    End Sub
    ''' <summary>
    ''' Same search as RebarSetNumbersBeams, but over the 12–32 mm set and against the depth d. The
    ''' bar table, area and label are returned in the same form.
    ''' </summary>
    Public Shared Sub RebarSetNumbers(ByVal p1 As Percentage, ByVal b As Length, ByVal d As Length, ByVal dec As Length, ByVal minSp As Length, ByVal bDia As Length, ByRef ReBars(,) As Object, ByRef Asg As Area, ByRef stg As String, ByVal WriteToFile As Boolean)

        Dim As2 As Area
        Dim ReBarSet(5) As Double
        Dim riLoc1 As Integer, rjLoc1 As Integer, riLoc2 As Integer, rjLoc2 As Integer, rc As Integer, d1 As Double, d2 As Double, ri As Integer, rj As Integer, rtblSteelMain As Integer, rtblSteelMain2 As Integer

        Asg.value = p1.value / 100 * b.value * d.value
        ReBarSet(0) = 12
        ReBarSet(1) = 16
        ReBarSet(2) = 20
        ReBarSet(3) = 25
        ReBarSet(4) = 28
        ReBarSet(5) = 32
        bDia.value = ReBarSet(0)

        d2 = dec.value
        rc = 0 : rj = 0 : ri = 0 : rtblSteelMain = 0
        Do
            ReDim ReBars(ri, 1)
            ReBars(0, 0) = 4
            ReBars(0, 1) = ReBarSet(rj)
            dec.value = d2 + ReBarSet(rj) / 2
            As2 = GetAreaRebars(ReBars)

            If As2.value > Asg.value Then Exit Do
            ' bDia serves as the pitch diameter and is raised whenever the corner diameter is
            ' stepped up.
            riLoc1 = Fix((b.value - 2 * dec.value) / (minSp.value + bDia.value))
            riLoc2 = Fix((d.value - 2 * dec.value) / (minSp.value + bDia.value))

            If ri <> 0 Then
                rtblSteelMain2 = If(Asg.value / (Math.Atan(1) * ReBarSet(rj) ^ 2) > 2, 4, 2)
                For rj2 = 1 To ri
                    ReBars(rj2, 0) = rtblSteelMain2
                    ReBars(rj2, 1) = If(rj > 0, ReBarSet(rj - 1), ReBarSet(rj))
                Next
            End If

            rtblSteelMain2 = 0
            For rj2 = 0 To ri
                rtblSteelMain2 = rtblSteelMain2 + ReBars(rj2, 0)
            Next

            If rtblSteelMain2 > 2 * riLoc1 + 2 * riLoc2 Then
                If rj = UBound(ReBarSet) Then Exit Do
                ri = 0
                rj = rj + 1
                bDia.value = ReBarSet(rj)
            Else
                As2 = GetAreaRebars(ReBars)
                If As2.value > Asg.value Then Exit Do
                ri = ri + 1
            End If
        Loop Until As2.value >= Asg.value * 0.98
        Asg = GetAreaRebars(ReBars)
        bDia.value = ReBars(0, 1)

        For i = 0 To UBound(ReBars, 1)
            If i = 0 Then
                ri = ReBars(i, 0)
                stg = ""
                If UBound(ReBars, 1) = 0 Then stg = ReBars(i, 0) & "-" & ReBars(i, 1) & "&Phi;"
            Else
                If ReBars(i, 1) = ReBars(i - 1, 1) Then
                    ri = ri + ReBars(i, 0)
                    If i = UBound(ReBars, 1) Then stg = stg & ri & "-" & ReBars(i, 1) & "&Phi;"
                Else
                    stg = stg & ri & "-" & ReBars(i - 1, 1) & "&Phi;" & "+"
                    ri = ReBars(i, 0)
                    If i = UBound(ReBars, 1) Then stg = stg & ri & "-" & ReBars(i, 1) & "&Phi;"
                End If
            End If
        Next

        If WriteToFile Then WriteHtmlRow("Main steel provided", stg, "As", Format(Asg.value, "###,000"), "mm^2", "Largest bar dia " & bDia.value)
    End Sub
    ''' <summary>
    ''' Returns the larger of 25 and the bar diameter. A 16 bar gives 25, and a 32 bar gives 32.
    ''' </summary>
    Public Shared Function MinBarSpacing(ByVal bDia As Length) As Length
        Dim Add5 As New Length, minSp As New Length
        Add5.value = 20
        minSp.value = If(Add5.value + 5 > bDia.value, Add5.value + 5, bDia.value)
        Return minSp
    End Function
    ''' <summary>
    ''' Computes the axial capacity with no moment and normalises it by fck·b·d, writing each step
    ''' to the report.
    ''' </summary>
    Public Shared Function Y_Intercept(ByVal b As Length, ByVal d As Length, ByVal p1 As Percentage, ByVal fck As Stress, ByVal fy As Stress, ByVal gs As Double, ByVal StressStrainDataSteel() As Double) As Double
        WriteHtmlHeader1Row("When Pure Compression", "blue")
        Dim Y_In As Double, fsc As New Stress, Asc As Double
        ' Steel stress is read from the supplied stress-strain curve at a strain of 0.002, then
        ' rounded to a whole value.
        fsc.value = InterpolatedValue(StressStrainDataSteel, 0.002)
        fsc.value = Math.Round(fsc.value, 0)
        WriteHtmlRow("fsc", "Stress-strain curve (&epsilon;=0.002)", "fsc", fsc.value, "N/mm^2", "")
        Dim Pu As New Force

        Asc = Math.Round(p1.value / 100 * b.value * d.value, 0)
        WriteHtmlRow("Asc compression side", "=" & Math.Round(p1.value, 2) & "/ 100 *" & b.value & "*" & d.value, "Asc", Asc, "mm^2", "")
        ' The steel term uses fsc minus the concrete stress, so the concrete area occupied by the
        ' bars is not counted twice.
        Pu.value = 0.446 * fck.value * b.value * d.value + Asc * (fsc.value - 0.446 * fck.value)
        WriteHtmlRow("Pu", "= 0.446 *" & fck.value & "*" & b.value & "*" & d.value & "+" & Asc & "* (" & fsc.value & "- 0.446 *" & fck.value & ")", "Pu", Math.Round(Pu.value, 0), "N", "")
        ' For example, with b 300, d 500, fck 25, 2% steel and an fsc of 350: Pu = 1,672,500 +
        ' 3000 × 338.85 = 2,689,050. The result is 2,689,050 / 3,750,000 ≈ 0.717.
        Y_In = Math.Round(Pu.value / (fck.value * b.value * d.value), 3)
        WriteHtmlRow("Y_Intercept", "=" & Pu.value & "/ (" & fck.value & "*" & b.value & "*" & d.value & ")", "Y_Int", Y_In, "", "")
        WriteHtmlRow("X_Intercept", "", "X_Int", 0, "", "")
        Return Y_In

    End Function
    ''' <summary>
    ''' Supplies a fixed table of four 20 mm bars, with an area of 1257 mm².
    ''' </summary>
    Public Shared Sub PredefinedRebars(ByRef Rebars(,) As Object, ByRef Asg As Area)
        ReDim Rebars(0, 1)
        Rebars(0, 0) = 4 : Rebars(0, 1) = 20
        Dim As1 As Area = GetAreaRebars(Rebars)
        Asg = As1
    End Sub
    Public Shared Sub getStressesAndStrains(ByVal k1 As Double, ByVal ePc As Double, ByVal d As Length, ByVal dec As Length, ByVal fy As Stress, ByVal gs As Double, ByVal Es As Stress, ByVal ReBars(,) As Object, ByVal RebarCoords(,) As Object, ByVal StressStrainDataSteel() As Double, ByRef LNDSS(,) As Object)
        'ByVal RebarCoords as Object(,) it has to be passed by value as there is no GUI for RebarCoords
        ' LAYERS: The idea is to obtain the number of layers with different effective depth
        ' LNDSS: Layers, Number of Bars, Depth from neutral Axis, Strain , Concrete Stress
        Dim quantt, cd, quant As Integer, rb As Object, quantt2 As Integer
        Dim addQuantx As Boolean = False ' this is to add the layer related info if not added previously
        Dim lrs(), rb2() As Double
        ' Collects the distinct values of RebarCoords row 2, so that bars sharing a value form one
        ' layer. addQuantx records whether the current value is already in rb2.
        For i = 0 To UBound(RebarCoords, 2)
            If i = 0 Then
                ReDim Preserve rb2(0) : rb2(0) = RebarCoords(2, 0)
            Else
                quantt2 = 0
                For Each rb In rb2
                    If RebarCoords(2, i) = rb2(quantt2) Then
                        addQuantx = True
                        Exit For
                    Else
                        addQuantx = False
                    End If
                    quantt2 = quantt2 + 1
                Next
                If addQuantx = False Then
                    quantt = quantt + 1
                    ReDim Preserve rb2(quantt)
                    rb2(quantt) = RebarCoords(2, i)
                End If
            End If
        Next
        sortSingleDimensionArray(rb2, rb2, False)

        ' Each layer gets its own column. Row 0 holds d minus the layer value, and row 1 holds the
        ' bar count. Row 2 holds row 3 of the last matching bar, row 3 holds the strain, and row 4
        ' holds the stress.
        ReDim LNDSS(4, UBound(rb2, 1))
        For i = 0 To UBound(rb2, 1)
            Dim y As Length

            y.value = d.value - rb2(i)
            LNDSS(0, i) = y.value
            For j = 0 To UBound(RebarCoords, 2)
                If RebarCoords(2, j) = rb2(i) Then
                    LNDSS(1, i) = LNDSS(1, i) + 1
                    LNDSS(2, i) = RebarCoords(3, j)
                End If
            Next

            ' Layers within k1·d take their strain from epsilonOne. The others use epsilonTwo at
            ' the layer located at d − dec, or a linear strain profile elsewhere.
            If LNDSS(0, i) <= k1 * d.value Then
                Dim Epc1 As Double = epsilonOne(ePc, k1, d, y)
                LNDSS(3, i) = Math.Round(Epc1, 5)
                Dim fc As New Stress
                ' Below 0.8·fy/gs/Es the stress is linear, which is 0.001443 for fy 415, gs 1.15
                ' and Es 200000. Above that it comes from the curve. A negative strain always
                ' takes the linear branch.
                If Epc1 < 0.8 * fy.value / gs / Es.value Then
                    fc.value = Epc1 * Es.value
                Else
                    fc.value = InterpolatedValue(StressStrainDataSteel, Epc1)
                End If
                LNDSS(4, i) = Math.Round(fc.value, 0)
            Else
                Dim Epc1 As Double
                If Math.Round(y.value, 3) = Math.Round(d.value - dec.value, 3) Then
                    Epc1 = epsilonTwo(ePc, k1, d, dec)
                Else
                    ' Linear profile about k1·d, so a layer at 1.5·k1·d gets half of ePc.
                    Epc1 = ePc * (y.value - k1 * d.value) / (k1 * d.value)
                End If
                LNDSS(3, i) = Math.Round(Epc1, 5)
                Dim fc As New Stress
                If Epc1 < 0.8 * fy.value / gs / Es.value Then
                    fc.value = Epc1 * Es.value
                Else
                    fc.value = InterpolatedValue(StressStrainDataSteel, Epc1)
                End If
                LNDSS(4, i) = Math.Round(fc.value, 0)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Works out the cover to the bar centre and, when GraphOn is set, draws the outline with its b
    ''' and d dimensions. It then passes the bottom-left corner and scale to
    ''' colBarArrangementHTMLNoGraph, which fills RebarCoords.
    ''' </summary>
    Public Shared Sub ColumnSectionWithTies(ByVal CanName As String, ByVal CanWth As Double, ByVal CanHt As Double, ByVal b As Length, ByVal d As Length, ByVal dc As Length, ByVal bDia As Length, ByVal minSp As Length, ByVal ReBars(,) As Object, ByRef RebarCoords(,) As Object, ByVal BarDistribution As Integer, ByVal GraphOn As Boolean)
        Dim Coord1(1), Coord(7), dimcoord(1), distcoord(1), LinkCoord(5) As Double, ArrowValue As Double, MultValue As Double, pageCoord(1) As Double
        Dim RotR(1), pageCoord1(3) As Double, z1 As Length, d1 As Length
        ' Cover to the bar centre uses the corner-bar diameter from the first table row.
        d1.value = dc.value + ReBars(0, 1) / 2
        z1.value = d.value - d1.value
        If GraphOn = True Then
            HTMLCanvas(CanName, CanWth, CanHt, "", "", "", "")
            ' Uses the smaller of the two scales, so b fits in half and d fits in three quarters
            ' of the canvas height. With CanHt 400, b 300 and d 500, that gives Min(0.667, 0.6) =
            ' 0.6.
            MultValue = If(CanHt * 0.5 / b.value < CanHt * 0.75 / d.value, CanHt * 0.5 / b.value, CanHt * 0.75 / d.value)
            Coord1(0) = CanWth * 0.1 : Coord1(1) = CanHt * 0.1 : ArrowValue = 0.03 * CanHt
            ' Corners run top-left, top-right, bottom-right, bottom-left, drawn from an origin at
            ' 10% of the canvas.
            Coord(0) = Coord1(0) : Coord(1) = Coord1(1) : Coord(2) = Coord1(0) + b.value * MultValue : Coord(3) = Coord1(1)
            Coord(4) = Coord1(0) + b.value * MultValue : Coord(5) = Coord1(1) + d.value * MultValue : Coord(6) = Coord1(0) : Coord(7) = Coord1(1) + d.value * MultValue
            HTMLPolyline2D(CanName, Coord, True, 1, False, "blue", "blue")
            dimcoord(0) = Coord(0) : dimcoord(1) = Coord(1) - 10
            HTMLDimension(dimcoord, CanName, CanHt, ArrowValue, b.value * MultValue, CStr(b.value), textPosition.posCentre, True, 0) ' top b dimension
            dimcoord(0) = Coord(0) - 10 : dimcoord(1) = Coord(1)
            ' The depth dimension is rotated by π/2 (2·Atan(1)) and drawn 10 units left of the
            ' outline.
            HTMLDimension(dimcoord, CanName, CanHt, ArrowValue, d.value * MultValue, CStr(d.value), textPosition.posLeft, False, 2 * Math.Atan(1)) ' left d dimension
            pageCoord(0) = Coord(6) : pageCoord(1) = Coord(7)
        End If

        ' When GraphOn is off, MultValue and pageCoord stay at zero when they are passed on.
        colBarArrangementHTMLNoGraph(CanName, MultValue, pageCoord, b, d, minSp, bDia, d1, ReBars, BarDistribution, RebarCoords, GraphOn)

    End Sub
End Class
