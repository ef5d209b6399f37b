Partial Public Class RCDesign

    ''' <summary>
    ''' The beam's design-parameter table: the rows of DesignParametersColumn, with the overall
    ''' depth Dg in row 11, the flange depth Df in row 25 and the spans either side in rows 30 and
    ''' 31. The rows are written to the report only with WriteToFile.
    ''' </summary>
    Public Shared Function DesignParameters(ByRef oRCD As RCDesignProperties, ByVal outSys As UnitSystem, ByVal fck As Stress, ByVal gc As Double, ByVal Ec As Stress, ByVal fy As Stress, ByVal gs As Double, ByVal Es As Stress, ByVal L As Length, ByVal b As Length, ByVal Dg As Length, ByVal dc As Length, ByVal Ast As Area, ByVal Asc As Area, ByVal ptt As Percentage, ByVal ptc As Percentage, ByVal wc As Weight, ByVal ws As Weight, ByVal gl As Double, ByVal bDia As Length, ByVal fys As Stress, ByVal s_bar As Length, ByVal Sv As Length, ByVal minSv As Length, ByVal Df As Length, ByVal LimitL As Length, ByVal CCft As Double, ByVal BeamTy As BeamType, ByVal WcrLimit As Length, ByVal spanLEFT As Length, ByVal spanRIGHT As Length, ByVal WriteToFile As Boolean) As Object(,)
        Dim ref As String = Nothing
        Dim TypeName As String = Nothing
        ' When BeamTy matches none of the four cases, TypeName stays Nothing, and the Beam Type
        ' row then holds Nothing.
        Select Case BeamTy
            Case BeamType.Cantilever
                TypeName = "Cantilever"
            Case BeamType.SimplySupported
                TypeName = "Simply Supported"
            Case BeamType.ContinuousOneEnd
                TypeName = "Continuous One End"
            Case BeamType.ContinuousBothEnds
                TypeName = "Continuous Both Ends"
        End Select

        ' Each row is value, symbol, description, unit and code reference, and the loop below
        ' depends on that column order. Callers may read values by row index, so adding or
        ' removing a row shifts Dg, Df and the spans. Rows 0 to 2 are fixed text and do not follow
        ' outSys.
        Dim Params(,) As Object = {
            {"SI", "Sys", "System of Units", "", " "},
            {"mm", "L", "Length Units ", "", "milli meter"},
            {"N", "F", "Force Units ", "", "Newton"},
            {fck.value, "fck", "Concrete Strength", fck.UnitString, GetCodeRef(oRCD, ref, "fck") & "(from MaterialSpecs)"},
            {gc, "gc", "Concrete safety factor", "", GetCodeRef(oRCD, ref, "gc") & "(from MaterialSpecs)"},
            {Ec.value, "Ec", "Concrete Young's Modulus", Ec.UnitString, GetCodeRef(oRCD, ref, "Ec") & "(from MaterialSpecs)"},
            {fy.value, "fy", "Steel Strength", fy.UnitString, GetCodeRef(oRCD, ref, "fy") & "(from MaterialSpecs)"},
            {gs, "gs", "Steel safety factor", "", GetCodeRef(oRCD, ref, "gs") & "(from MaterialSpecs)"},
            {Es.value, "Es", "Steel Young's Modulus", Es.UnitString, GetCodeRef(oRCD, ref, "Es") & "(from MaterialSpecs)"},
            {L.value, "L", "Member Length", L.UnitString, ""},
            {b.value, "b", "Member Breadth", b.UnitString, ""},
            {Dg.value, "Dg", "Member Depth", Dg.UnitString, ""},
            {dc.value, "dc", "Clear Cover", dc.UnitString, ""},
            {Ast.value, "As", "Min Steel", Ast.UnitString, ""},
            {Asc.value, "As ", "Max Steel", Asc.UnitString, ""},
            {ptt.value, "pMin", "Min  Steel %", ptt.UnitString, ""},
            {ptc.value, "pMax", "Max  Steel %", ptc.UnitString, ""},
            {wc.value, "wc", "Weight of Concrete", wc.UnitString, ""},
            {ws.value, "ws", "Weight of Steel", ws.UnitString, ""},
            {gl, "gl", "Load Factor", "", ""},
            {bDia.value, "bDia", "Min Main bar Dia", bDia.UnitString, ""},
            {fys.value, "fys", "Stirrup Steel Stress", fys.UnitString, ""},
            {s_bar.value, "s_bar", "Stirrup bar Dia", s_bar.UnitString, ""},
            {Sv.value, "sv", "Stirrup Spacing", Sv.UnitString, ""},
            {minSv.value, "minSv", "Min Spacing", minSv.UnitString, ""},
            {Df.value, "Df", "Flange depth", Df.UnitString, ""},
            {LimitL.value, "Lim L", "Span/d ratio limit", LimitL.UnitString, GetCodeRef(oRCD, ref, "Span/d ratiolmt") & "(from GenSpecs)"},
            {CCft, "Ccft", "Creep Coefficient", "", GetCodeRef(oRCD, ref, "CreepCoeff") & "(from GenSpecs)"},
            {TypeName, "bTy", "Beam Type", "", ""},
            {WcrLimit.value, "WcrL", "Crack Width Limit", WcrLimit.UnitString, ""},
            {spanLEFT.value, "SpanL", "Span on the left", spanLEFT.UnitString, ""},
            {spanRIGHT.value, "SpanR", "Span on the right", spanRIGHT.UnitString, ""}}

        If WriteToFile Then
            WriteHtmlHeader1Row("Design Parameters", "blue")
            Dim i As Integer
            For i = 0 To UBound(Params, 1)
                ' Each numeric value is written with two decimals and thousands separators, so
                ' 12500 prints as 12,500.00. The row index i goes in as the first argument.
                WriteHtmlRow(i, Params(i, 2), Params(i, 1), Format(Params(i, 0), "##,##0.00"), Params(i, 3), Params(i, 4))
            Next i
        End If
        Return Params
    End Function

    ''' <summary>
    ''' Shear design of one beam section. The design shear is the largest FY (kN) of the force
    ''' rows at the section's chainage, in N; pt is that of the tension steel provided there when
    ''' the flexure design reported it (AstProv in DerivedParams). ShearChecks does the rest.
    ''' </summary>
    Public Shared Sub ShearReinforcement(ByRef RC As RCDesignProperties, ByRef tSteelTies As MyTables.tSteelTiesDataTable, ByVal Section As String, ByVal DerivedParams(,) As Object, ByVal gl As Double, ByVal fck As Stress, ByVal pt As Percentage, ByVal b As Length, ByVal de As Length, ByVal dc As Length, ByVal fys As Stress, ByVal m_bar As Length, ByVal s_bar As Length, ByRef Sv As Length, ByVal minSv As Length, ByRef Legs As Int32, ByVal IsBentUp As Boolean, ByVal inSys As UnitSystem, ByVal outSys As UnitSystem, ByVal IsItSlab As Boolean, ByVal WriteToFile As Boolean)
        Dim MaxSF As Double
        ' Section must be a numeric chainage string, because CDbl throws on anything else.
        Dim Chainage As Double = CDbl(Section)
        For Each row As MyTables.BeamsRow In RC.SevereBeamForces
            ' Locations are matched within 1e-6, and only the magnitude of FY counts. If no row
            ' sits at this chainage, MaxSF stays 0.
            If Math.Abs(row.Loc - Chainage) < 0.000001 And Math.Abs(row.FY) > MaxSF Then MaxSF = Math.Abs(row.FY)
        Next
        MaxSF = ConvertForce(MaxSF, ForceUnits.kN, ForceUnits.N).value

        Dim i As Integer
        For i = 0 To UBound(DerivedParams, 2)
            ' The b*de > 0 test keeps the division below from running on a zero area. If several
            ' AstProv columns exist, the last one wins. If there are none, the pt passed in is
            ' kept.
            If DerivedParams(0, i) = "AstProv" And b.value * de.value > 0 Then
                ' For example, AstProv 942 with b 300 and de 450 gives 100*942/135000 = 0.698
                ' percent.
                pt.value = 100 * DerivedParams(1, i) / (b.value * de.value)
            End If
        Next
        ShearChecks(RC, Section, MaxSF, tSteelTies, gl, fck, pt, b, de, dc, fys, m_bar, s_bar, Sv, minSv, Legs, IsBentUp, inSys, outSys, IsItSlab, WriteToFile)
    End Sub

    ''' <summary>
    ''' Draws a smooth curve through the x, y pairs of Coords on the canvas: each span between two
    ''' points is a cubic Bezier whose tangents follow the neighbouring points (Catmull-Rom).
    ''' </summary>
    Public Shared Sub HTMLBezier2D(ByVal CanvasName As String, ByVal Coords() As Double, ByVal Closed As Boolean, ByVal Transparency As Double, ByVal Fill As Boolean, ByVal color As String)
        ' n counts whole x, y pairs, so a trailing odd value is ignored. Coords must hold at least
        ' one pair, because indices 0 and 1 are read next.
        Dim n As Integer = (UBound(Coords) + 1) \ 2
        fileName.WriteLine("<script>")
        fileName.WriteLine("var canvas = document.getElementById('" & CanvasName & "');")
        fileName.WriteLine("var context = canvas.getContext('2d');")
        fileName.WriteLine("context.globalAlpha =" & Transparency & ";")
        fileName.WriteLine("context.beginPath();")
        fileName.WriteLine("context.moveTo(" & Coords(0) & "," & Coords(1) & ");")
        Dim i As Integer
        ' A closed curve draws n segments, and the last one runs from point n-1 back to point 0.
        ' An open curve draws n-1 segments. With a single point and Closed false, last is -1 and
        ' no segment is drawn.
        Dim last As Integer = IIf(Closed, n - 1, n - 2)
        For i = 0 To last
            ' Neighbours before the first point or after the last point wrap around when the curve
            ' is closed. When it is open they are clamped to the end point, which flattens the end
            ' tangents.
            Dim p0() As Double = BezierPoint(Coords, i - 1, n, Closed)
            Dim p1() As Double = BezierPoint(Coords, i, n, Closed)
            Dim p2() As Double = BezierPoint(Coords, i + 1, n, Closed)
            Dim p3() As Double = BezierPoint(Coords, i + 2, n, Closed)
            ' The control points are p1 + (p2-p0)/6 and p2 - (p3-p1)/6. Take the open points
            ' (0,0), (6,0), (12,6). The first segment has p0 = p1 = (0,0), which gives control
            ' points (1,0) and (4,-1) and ends at (6,0).
            fileName.WriteLine("context.bezierCurveTo(" & (p1(0) + (p2(0) - p0(0)) / 6) & "," & (p1(1) + (p2(1) - p0(1)) / 6) & "," &
                               (p2(0) - (p3(0) - p1(0)) / 6) & "," & (p2(1) - (p3(1) - p1(1)) / 6) & "," & p2(0) & "," & p2(1) & ");")
        Next
        ' Filling comes before stroking, so the outline is drawn over the fill. For an open curve,
        ' the canvas closes the path implicitly when it fills it.
        If Fill Then
            fileName.WriteLine("context.fillStyle = '" & color & "';")
            fileName.WriteLine("context.fill();")
        End If
        fileName.WriteLine("context.lineWidth = 1;")
        fileName.WriteLine("context.strokeStyle = '" & color & "';")
        fileName.WriteLine("context.stroke();")
        fileName.WriteLine("</script>")
    End Sub

    Private Shared Function BezierPoint(ByVal Coords() As Double, ByVal i As Integer, ByVal n As Integer, ByVal Closed As Boolean) As Double()
        If Closed Then
            ' VB Mod keeps the sign of the dividend, so adding n and taking Mod again maps
            ' negative indices into range. With i = -1 and n = 5 the result is 4, and i = 5
            ' becomes 0.
            i = ((i Mod n) + n) Mod n
        Else
            ' Indices outside 0 to n-1 are clamped to the nearest end point, so -1 becomes 0.
            i = Math.Max(0, Math.Min(n - 1, i))
        End If
        Return New Double() {Coords(2 * i), Coords(2 * i + 1)}
    End Function

    ''' <summary>
    ''' The point where the line through p1 and p2 meets the line through p3 and p4: the point of
    ''' the first line nearest to the second, which is their common point when they meet.
    ''' </summary>
    Public Shared Function GetIntersectPointTwoLines3D_Alternative(ByVal p1() As Double, ByVal p2() As Double, ByVal p3() As Double, ByVal p4() As Double) As Double()
        Dim d1(2), d2(2), r(2) As Double
        Dim k As Integer
        For k = 0 To 2
            d1(k) = p2(k) - p1(k)
            d2(k) = p4(k) - p3(k)
            r(k) = p1(k) - p3(k)
        Next
        ' a, b and c are the dot products d1·d1, d1·d2 and d2·d2. d and e are the dot products of
        ' d1 and d2 with r, the offset between the two start points.
        Dim a As Double = d1(0) * d1(0) + d1(1) * d1(1) + d1(2) * d1(2)
        Dim b As Double = d1(0) * d2(0) + d1(1) * d2(1) + d1(2) * d2(2)
        Dim c As Double = d2(0) * d2(0) + d2(1) * d2(1) + d2(2) * d2(2)
        Dim d As Double = d1(0) * r(0) + d1(1) * r(1) + d1(2) * r(2)
        Dim e As Double = d2(0) * r(0) + d2(1) * r(1) + d2(2) * r(2)
        ' s is the position along the first line, measured in units of d1 from p1. Parallel lines,
        ' or lines whose two points coincide, make a*c - b*b zero, and the result then comes out
        ' as NaN or infinite. Take p1 = (0,0,0), p2 = (2,0,0), p3 = (1,-1,1) and p4 = (1,1,1).
        ' This gives a = 4, b = 0, c = 4, d = -2 and e = 2, so s = 8/16 = 0.5, and the returned
        ' point is (1,0,0) even though the lines do not meet.
        Dim s As Double = (b * e - c * d) / (a * c - b * b)
        Dim pt(2) As Double
        For k = 0 To 2
            pt(k) = p1(k) + s * d1(k)
        Next
        Return pt
    End Function

    ''' <summary>
    ''' Opens for appending the report that CreateOutPutHTMLFile made (D:\F.html).
    ''' </summary>
    Public Shared Sub OpenHTMLFile(ByVal F As String)
        OpenHTML(F, "D:\")
    End Sub

End Class
