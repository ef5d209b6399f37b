' Draws column ties as lightweight polylines and computes limiting moment capacities for the beams
' framing into a column. The tie routine offsets the column outline inward and wraps
' quarter-circle arcs round four of its corners. It repeats the first corner so the tie laps over
' itself, then bends a hook leg off each free end. The capacity routine gets the limiting neutral
' axis depth from the concrete and steel strains. It turns the parabolic-rectangular stress block
' into factors k1 and k2 and passes them, with each beam's size and steel percentage, to
' EmmuSteel, optionally writing each step as a report row.
Partial Public Class RCDesign
    Public Shared Sub DrawTiesToPolygonalColumns3DMade2D(ByVal Pl As Object, ByVal barDia As Double, ByVal AnchorL As Integer, ByVal hookAngle As Double)
        Dim TPolygon(), tiePolygon(), OuterPoly(), BentPoly(), vv() As Double
        Dim Polel, PolelPoints As Object
        Dim NM, ntp, N1 As Integer
        Dim theta, xx, yy, xDist, yDist As Double
        Dim CovertoLBarcutoffCe As Double, nb, Npts, k, getPerp As Integer
        Dim getFacet1 As Integer
        Dim cover As Integer, Dist As Double
        cover = 4
        ' The inner outline lies (cover + 0.5) bar diameters in from Pl; with barDia 10 that is
        ' 45, which is also the corner arc radius Dist below. Its coordinates come back as a flat
        ' x,y array.
        Polel = Pl.OffSet(-barDia * (cover + 0.5))
        PolelPoints = Polel(0).Coordinates
        ' Arc step of 22.5 degrees; 90 / 22.5 gives 4 steps, so each corner arc has 5 points.
        CovertoLBarcutoffCe = 22.5

        ' Only the first four vertices of the offset outline (coordinate indices 0 to 7) are read,
        ' so it needs at least four.
        For NM = 0 To 3
            Npts = 0
            Dist = (cover + 0.5) * barDia
            getPerp = 90 / CovertoLBarcutoffCe
            For nb = 0 To getPerp
                ' TPolygon is reused for each corner without being cleared; Npts restarts at 0, so
                ' only its first Npts entries are read below.
                ReDim Preserve TPolygon(Npts)
                ' 4 * Atan(1) is pi, so this converts degrees to radians; corner NM sweeps from
                ' NM*90 to NM*90 + 90 degrees, so the outline's vertex order decides which way
                ' each arc bulges.
                theta = (nb * CovertoLBarcutoffCe + (NM * 90)) / 180 * 4 * Math.Atan(1)
                xx = Dist * Math.Cos(theta)
                yy = Dist * Math.Sin(theta)

                TPolygon(Npts) = PolelPoints(2 * NM) + xx

                Npts = Npts + 1
                ReDim Preserve TPolygon(Npts)
                TPolygon(Npts) = PolelPoints(2 * NM + 1) + yy
                Npts = Npts + 1
            Next nb

            'counter clock wise
            For k = 0 To Npts - 1 Step 2
                ' ntp starts at zero and keeps growing across corners, so tiePolygon collects all
                ' four arcs in order, 20 points in total.
                ntp = ntp + 2
                ReDim Preserve tiePolygon(ntp - 1)
                tiePolygon(ntp - 2) = TPolygon(k)
                tiePolygon(ntp - 1) = TPolygon(k + 1)
            Next k

            ' N1 records how many points the first corner gave (5), so that arc can be repeated at
            ' the end.
            If NM = 0 Then
                N1 = ntp / 2
            End If
        Next NM

        'draw for Bent polygon
        Polel(0).Delete()
        Dim plncolpoints As Object
        plncolpoints = Pl.Document.ModelSpace.AddLightWeightPolyline(tiePolygon)

        ReDim BentPoly(1)
        Dim IJ As Integer
        ' IJ is the current vertex count (20); the loop appends the first corner's 5 points again
        ' after it, giving 25 vertices, so the tie laps over its starting corner instead of
        ' closing.
        IJ = (UBound(plncolpoints.Coordinates) + 1) / 2
        For k = 0 To (N1 - 1) * 2 Step 2
            BentPoly(0) = plncolpoints.Coordinates(k)
            BentPoly(1) = plncolpoints.Coordinates(k + 1)
            plncolpoints.AddVertex(IJ + k \ 2, BentPoly)
        Next k

        'Now plot the bent ones
        '(135 degree hook angle)
        ReDim OuterPoly(1)
        hookAngle = 135
        ' With hookAngle 135, getFacet1 is (135 - 90) / 22.5 = 2 bend points at each end, and
        ' theta is one 22.5 degree step in radians.
        getFacet1 = (hookAngle - 90) / CovertoLBarcutoffCe
        theta = CovertoLBarcutoffCe / 180 * 4 * Math.Atan(1)

        ReDim vv(1)
        ' vv holds the last vertex, the end of the lapped arc, from which the first hook is bent.
        vv(0) = plncolpoints.Coordinates(UBound(plncolpoints.Coordinates) - 1)
        vv(1) = plncolpoints.Coordinates(UBound(plncolpoints.Coordinates))
        ' Each step moves k*22.5 degrees further round a circle of radius Dist; inserting at the
        ' current vertex count appends at the end.
        For k = 1 To getFacet1
            xDist = Dist * Math.Sin(k * theta)
            yDist = Dist - Dist * Math.Cos(k * theta)
            BentPoly(0) = vv(0) - xDist
            BentPoly(1) = vv(1) - yDist
            IJ = (UBound(plncolpoints.Coordinates) + 1) / 2
            plncolpoints.AddVertex(IJ, BentPoly)
            plncolpoints.Update()
        Next k
        If hookAngle = 90 Then
            BentPoly(0) = vv(0) - barDia * AnchorL
            BentPoly(1) = vv(1)
        Else
            ' After the loop k is getFacet1 + 1, so (k - 1)*theta is 45 degrees: the straight leg
            ' of barDia*AnchorL runs on from the last bend point at that angle.
            BentPoly(0) = vv(0) - (xDist + barDia * AnchorL * Math.Cos((k - 1) * theta))
            BentPoly(1) = vv(1) - (yDist + barDia * AnchorL * Math.Sin((k - 1) * theta))
        End If
        IJ = (UBound(plncolpoints.Coordinates) + 1) / 2
        plncolpoints.AddVertex(IJ, BentPoly)

        ' The other end is bent from the first vertex, inserting at index 0 so the new points go
        ' before the tie's start; sine and cosine swap roles relative to the end hook.
        vv(0) = plncolpoints.Coordinates(0)
        vv(1) = plncolpoints.Coordinates(1)
        For k = 1 To getFacet1
            xDist = Dist - Dist * Math.Cos(k * theta)
            yDist = Dist * Math.Sin(k * theta)
            BentPoly(0) = vv(0) - xDist
            BentPoly(1) = vv(1) - yDist
            plncolpoints.AddVertex(0, BentPoly)
        Next k
        If hookAngle = 135 Then
            ' For 135 degrees this leg also runs at 45 degrees, barDia*AnchorL long from the
            ' second bend point.
            BentPoly(0) = vv(0) - (xDist + barDia * AnchorL * Math.Cos((k - 1) * theta))
            BentPoly(1) = vv(1) - (yDist + barDia * AnchorL * Math.Sin((k - 1) * theta))
            plncolpoints.Update()
        ElseIf hookAngle = 180 Then
            BentPoly(0) = vv(0) - (xDist + barDia * AnchorL * Math.Cos((k - 1) * theta - (4 * Math.Atan(1) / 2)))
            BentPoly(1) = vv(1) - (yDist + barDia * AnchorL * Math.Sin((k - 1) * theta - (4 * Math.Atan(1) / 2)))
        Else
            BentPoly(0) = vv(0)
            BentPoly(1) = vv(1) - barDia * AnchorL
        End If
        plncolpoints.AddVertex(0, BentPoly)
        ' Constant width barDia makes the polyline read as a bar of that diameter.
        plncolpoints.ConstantWidth = barDia
    End Sub

    ''' <summary>
    ''' Mral and Mrar receive the left and right beam capacities; the stress block factors come from
    ''' the left beam's depth and are reused for the right, since k1 and k2 do not depend on depth.
    ''' </summary>
    Public Shared Sub MomentCapacitiesAjoiningBeams(ByVal fck As GARDENIA.UnitSystems.Stress, ByVal gc As Double, ByVal fy As GARDENIA.UnitSystems.Stress, ByVal gs As Double, ByVal Es As GARDENIA.UnitSystems.Stress, ByVal Bal As GARDENIA.UnitSystems.Length, ByVal Bar As GARDENIA.UnitSystems.Length, ByVal Dal As GARDENIA.UnitSystems.Length, ByVal Dar As GARDENIA.UnitSystems.Length, ByVal pal As GARDENIA.UnitSystems.Percentage, ByVal par As GARDENIA.UnitSystems.Percentage, ByRef Mral As GARDENIA.UnitSystems.Moment, ByRef Mrar As GARDENIA.UnitSystems.Moment, ByVal WriteToFile As Boolean)
        Dim ClearCover, MainBarDia As GARDENIA.UnitSystems.Length
        Dim Val, stra, k1, k2 As Double
        Dim HtmlString As String
        Dim XuBL, Xpl As GARDENIA.UnitSystems.Length
        ' Cover and bar size are fixed, so the effective depth is always the overall depth minus
        ' 35.
        ClearCover.value = 25 : MainBarDia.value = 20
        ' Steel strain at the limit is the design yield strain plus 0.002; with fy 415, gs 1.15
        ' and Es 200000: 360.87 / 200000 = 0.0018, plus 0.002 gives 0.0038.
        stra = Math.Round(((fy.value) / gs) / Es.value + 0.002, 4)

        ' The limiting neutral axis comes from strain compatibility with a concrete strain of
        ' 0.0035; with Dal 500, d = 465 and 0.0035 / 0.0073 * 465 = 222.9, rounded to 223.
        XuBL.value = Math.Round(0.0035 / (0.0035 + stra) * (Dal.value - ClearCover.value - MainBarDia.value / 2), 0)
        If WriteToFile = True Then
            HtmlString = "=(0.0035 / (0.0035 + " & stra & ")) * (" & Dal.value & "-" & ClearCover.value & "-" & MainBarDia.value & "/ 2)"
            WriteHtmlRow("Neutral Axis depth", HtmlString, "Xu", XuBL.value, "mm", "  ")
        End If

        ' Xp is the depth where the concrete strain is 0.002, the parabolic part of the block;
        ' 0.002 * 223 / 0.0035 = 127.43, so Xp / Xu stays 4/7.
        Xpl.value = Math.Round(0.002 * XuBL.value / 0.0035, 2)
        If WriteToFile = True Then
            HtmlString = "=0.002 * " & XuBL.value & "/ 0.0035 "
            WriteHtmlRow("Parabolic depth", HtmlString, "Xp", Xpl.value, "mm", "Rectangular depth Xr = Xu - Xp")
        End If

        ' The compression force is a uniform stress 0.67 fck / gc over Xu, less the area the
        ' parabola lacks, Xp / 3.
        Val = (0.67 / gc) * fck.value * XuBL.value * Bal.value - (0.67 / gc) * fck.value * Xpl.value / 3 * Bal.value
        If WriteToFile = True Then
            HtmlString = "=((0.67 /" & gc & ")*" & fck.value & "*" & XuBL.value & "*" & Bal.value & ")-((0.67 /" & gc & ")*" & fck.value & "*" & Xpl.value & "/3*" & Bal.value & ")"
            WriteHtmlRow("Compression", "Xu/d", "C", Format(Val, "##,000"), "", HtmlString)
        End If

        ' Since Xp / Xu is fixed, k1 depends only on gc; with gc 1.5 it is 0.4467 * (1 - 0.1905),
        ' about 0.36.
        k1 = Math.Round(Val / (fck.value * XuBL.value * Bal.value), 2)
        If WriteToFile = True Then
            HtmlString = "=" & Format(Val, "##,000") & "/ (" & fck.value & "*" & XuBL.value & "*" & Bal.value & ")"
            WriteHtmlRow("Compression factor k1", HtmlString, "k1", k1, "", "Compression/(fck*b*Xu)")
        End If

        ' The numerator is the block's moment about the neutral axis: the full rectangle's Xu^2/2
        ' less the parabola's deficit Xp^2/12. Dividing by the force gives the lever arm from that
        ' axis, and subtracting it from Xu gives the centroid depth from the compression edge,
        ' about 0.416 Xu for gc 1.5.
        k2 = Math.Round((XuBL.value - ((0.67 / gc) * fck.value * XuBL.value * Bal.value * (XuBL.value / 2) - (0.67 / gc) * fck.value * Bal.value * Xpl.value ^ 2 / 12) / (k1 * fck.value * XuBL.value * Bal.value)) / XuBL.value, 3)
        If WriteToFile = True Then
            HtmlString = "=(" & XuBL.value & "-" & "(((0.67/" & gc & ")*" & fck.value & "*" & XuBL.value & "*" & Bal.value & "*(" & XuBL.value & "/2)" & "-((0.67/" & gc & ") *" & fck.value & "*" & Bal.value & "*" & Xpl.value & "^ 2 /12))/(" & k1 & "*" & fck.value & "*" & XuBL.value & "*" & Bal.value & "))) /" & XuBL.value
            WriteHtmlRow("CG from compr edge", "", "k2", k2, "", " 37.1c IS 456 " & HtmlString)
            WriteHtmlRow("Steel % in LEFT BEAM", "", "pal", pal.value, "", "given/read from databse")
        End If

        ' The left capacity is rounded to whole units; the right capacity below is not rounded.
        Mral.value = Math.Round(EmmuSteel(fy.value, gs, Es.value, fck.value, gc, Bal.value, Dal.value, pal.value, k1, k2), 0)
        If WriteToFile = True Then
            WriteHtmlRow("Moment Capacity LEFT BEAM", "", "MuL", Format(Mral.value, "###,000"), "Nmm", "b * (d ^ 2) * ((fy / gs) * (pt / 100) * (1 - (k2 * (fy / gs) / (k1 * fck) * (pt / 100))))")
        End If

        ' ---right side---
        Mrar.value = EmmuSteel(fy.value, gs, Es.value, fck.value, gc, Bar.value, Dar.value, par.value, k1, k2)
        ' The right beam's rows are written only after its capacity is known, under the same
        ' WriteToFile switch.
        If WriteToFile = True Then
            WriteHtmlRow("Steel % in RIGHT BEAM", "", "par", par.value, "", "given/read from databse")
            WriteHtmlRow("Moment Capacity RIGHT BEAM", "", "MuR", Format(Mrar.value, "###,000"), "Nmm", "b * (d ^ 2) * ((fy / gs) * (pt / 100) * (1 - (k2 * (fy / gs) / (k1 * fck) * (pt / 100))))")
        End If

    End Sub
End Class
