' Supports reinforced-concrete column design: it plots interaction curves onto an HTML canvas,
' computes accidental eccentricity and axial capacity, effective length and slenderness, and
' checks reinforcement limits. It also computes two-way slab moment coefficients and looks up
' code-reference text. Several functions take a WriteToFile flag and, when it is set, emit the
' working through WriteHtmlRow as well as returning the result. CreateHTML empties the .html file
' and OpenHTML reopens it for append into the shared fileName writer, so CreateHTML must come
' first if the file is to start empty.
Imports System.IO
Imports AEC.UnitSystems
Partial Public Class RCDesign

    ''' <summary>
    ''' Each row of ICurvesData is one curve stored as alternating x,y values (x at even columns, y
    ''' at odd columns). Only row 0 sets the scale, the origin, the grid, the axis labels and the
    ''' header, and later rows reuse its Ksi, Eta and CoOrd. PFRatio and DDRatio need at least as
    ''' many entries as there are curves.
    ''' </summary>
    Public Shared Sub SimpleGraph(ICurvesData(,) As Object, canv As String, canW As Double, canH As Double, Header As String, AxisValuesXExact As Boolean, AxisValuesYExact As Boolean, ScaleUniform As Boolean, PFRatio() As Double,
                                  DDRatio() As Double)
        Dim CoOrd(1) As Double
        Dim CoOrdScale() As Double
        Dim cv() As Double
        Dim i, r As Integer
        Dim Ksi, Eta, MaxY, MinY, MaxX, MinX, OffX, OffY As Double
        Dim FootNote As String
        CoOrd(0) = 0
        ' The footnote is built before the canvas is created because HTMLCanvas receives it once,
        ' on the first curve.
        For r = 0 To UBound(ICurvesData, 1)
            FootNote = FootNote & "Curve: " & r + 1 & "~ p/fck = " & CStr(PFRatio(r)) & "~ d`/D = " & CStr(DDRatio(r)) & "<br/>"
        Next

        For r = 0 To UBound(ICurvesData, 1)
            ReDim cv(UBound(ICurvesData, 2))
            For i = 0 To UBound(cv)
                cv(i) = CDbl(ICurvesData(r, i))
            Next
            ReDim CoOrdScale(UBound(cv))
            ' Later curves map their points with the scale and origin fixed by curve 0, so points
            ' outside curve 0's range fall outside its grid.
            If r <> 0 Then
                For i = 0 To UBound(CoOrdScale) Step 2
                    CoOrdScale(i) = CoOrd(0) + Math.Round(cv(i) * Ksi, 0)
                    CoOrdScale(i + 1) = Math.Round(CoOrd(1), 0) - Math.Round(cv(i + 1) * Eta, 0)
                Next
            Else
                Call HTMLCanvas(canv, canW, canH, "", "", "", FootNote)
                MaxY = MaxOrdinate(cv, False)
                MinY = MinOrdinate(cv, False)
                MaxX = MaxOrdinate(cv, True)
                MinX = MinOrdinate(cv, True)
                ' With independent scaling each axis fills 75% of its canvas side. Uniform scaling
                ' takes the smaller of the two 80% ratios for both axes, so the plot keeps its
                ' aspect ratio and still fits.
                If Not ScaleUniform Then
                    Ksi = 0.75 * canW / (MaxX - MinX)
                    Eta = 0.75 * canH / (MaxY - MinY)
                Else
                    Ksi = IIf(0.8 * canW / (MaxX - MinX) < 0.8 * canH / (MaxY - MinY), 0.8 * canW / (MaxX - MinX), 0.8 * canH / (MaxY - MinY))
                    Eta = Ksi
                End If

                ' CoOrd is the pixel origin. x leaves 15% of the width for the Y labels, and y is
                ' placed so that MaxY sits 5% below the top. Example: canH=400, MinY=0 and
                ' MaxY=100 give Eta=3 and CoOrd(1)=320, so a point with y=50 is drawn at
                ' 320-150=170.
                CoOrd(0) = Math.Round(-MinX * Ksi + 0.15 * canW, 0)
                CoOrd(1) = Math.Round(MaxY * Eta + 0.05 * canH, 0)

                Call HTMLLineOrds2(canv, CoOrd(0), CoOrd(1), CoOrd(0) + Ksi * MaxX, CoOrd(1), 1, "blue", 2, "5 1")
                Call HTMLLineOrds2(canv, CoOrd(0), CoOrd(1), CoOrd(0), CoOrd(1) - Eta * MaxY, 1, "blue", 2, "5 1")

                ' OffX and OffY are only set in the non-exact modes; otherwise they stay 0.
                ' Example: 5 points give UBound 9 and CInt(10/2)=5 steps, so OffY is
                ' (MaxY-MinY)/5.
                If Not AxisValuesXExact Then
                    OffX = (MaxX - MinX) / CInt((UBound(CoOrdScale) + 1) / 2)
                End If
                If Not AxisValuesYExact Then
                    OffY = (MaxY - MinY) / CInt((UBound(CoOrdScale) + 1) / 2)
                End If
                ' In exact mode each gridline and label sits at an actual data value. Otherwise
                ' the lines are evenly spaced from the axis in steps of OffX or OffY, one per
                ' point.
                For i = 0 To UBound(CoOrdScale) Step 2
                    CoOrdScale(i) = Math.Round(CoOrd(0) + cv(i) * Ksi, 0)
                    CoOrdScale(i + 1) = Math.Round(CoOrd(1) - cv(i + 1) * Eta, 0)
                    If Not AxisValuesYExact Then
                        Call HTMLText(canv, CoOrd(0) - 0.15 * canW, CoOrd(1) - i / 2 * OffY * Eta, Format(i / 2 * OffY, "###,##0.00"), "blue", "blue")
                        Call HTMLLineOrds2(canv, CoOrd(0), CoOrd(1) - i / 2 * OffY * Eta, CoOrd(0) + Ksi * MaxX, CoOrd(1) - i / 2 * OffY * Eta, 1, "blue", 0.5, "5 1")
                    Else
                        Call HTMLText(canv, CoOrd(0) - 0.15 * canW, CoOrdScale(i + 1), Format(cv(i + 1), "###,##0.00"), "blue", "blue")
                        Call HTMLLineOrds2(canv, CoOrd(0), CoOrdScale(i + 1), CoOrd(0) + Ksi * MaxX, CoOrdScale(i + 1), 1, "blue", 0.5, "5 1")
                    End If
                    If Not AxisValuesXExact Then
                        ' 2*Math.Atan(1) equals π/2, the rotation passed for the X-axis labels.
                        Call HTMLTextRotated(canv, CoOrd(0) + i / 2 * OffX * Ksi, CoOrd(1), Format(i / 2 * OffX, "###,##0.00"), 2 * Math.Atan(1), "blue", "blue")
                        Call HTMLLineOrds2(canv, CoOrd(0) + i / 2 * OffX * Ksi, CoOrd(1), CoOrd(0) + i / 2 * OffX * Ksi, CoOrd(1) - Eta * MaxY, 1, "blue", 0.5, "5 1")
                    Else
                        Call HTMLTextRotated(canv, CoOrdScale(i), CoOrd(1), Format(cv(i), "###,##0.00"), 2 * Math.Atan(1), "blue", "blue")
                        Call HTMLLineOrds2(canv, CoOrdScale(i), CoOrd(1), CoOrdScale(i), CoOrd(1) - Eta * MaxY, 1, "blue", 0.5, "5 1")
                    End If
                Next
                ' After the Step 2 loop, i is one pair past the last point, so i/2 equals the
                ' point count. These lines close the grid at the full range (5 points give
                ' 5*OffY). In exact mode OffX and OffY are 0, so these two lines fall on the axes.
                Call HTMLLineOrds2(canv, CoOrd(0), CoOrd(1) - i / 2 * OffY * Eta, CoOrd(0) + Ksi * MaxX, CoOrd(1) - i / 2 * OffY * Eta, 1, "blue", 0.5, "5 1")
                Call HTMLLineOrds2(canv, CoOrd(0) + i / 2 * OffX * Ksi, CoOrd(1), CoOrd(0) + i / 2 * OffX * Ksi, CoOrd(1) - Eta * MaxY, 1, "blue", 0.5, "5 1")
                Call HTMLText(canv, CoOrd(0), 10, Header, "blue", "blue")
            End If
            ' The curve is drawn for every row, row 0 included, using the pixel coordinates in
            ' CoOrdScale.
            Call HTMLPolyline2D(canv, CoOrdScale, False, 1, False, "blue", "blue")

        Next
    End Sub

    ''' <summary>
    ''' The bars are treated as nr/4 per face along the longer of b and d, and the clear length is
    ''' split by that count. Example: Side=400, dc=40, mBar=20 and nr=8 give (400-80-60)/2 = 130.
    ''' The / operator is floating-point, so nr=6 gives 1.5 per face. When eQ is False nothing
    ''' assigns the result, so it keeps its default.
    ''' </summary>
    Public Shared Function SpacingLongBars(b As Length, d As Length, dc As Length, mBar As Length, nr As Integer, eQ As Boolean) As Length
        Dim Side As Double
        If eQ Then
            Side = IIf(d.value > b.value, d.value, b.value)
            SpacingLongBars.value = (Side - 2 * dc.value - mBar.value * (nr / 4 + 1)) / (nr / 4)
        End If
    End Function

    ''' <summary>
    ''' The checks run in a fixed order: minimum and maximum p, main bar diameter, cover,
    ''' longitudinal spacing, tie diameter, tie spacing against 300, against 16 bar diameters, and
    ''' against the smaller of b and d. The first failure shows one message box and returns False.
    ''' Thresholds are applied to .value directly, with no unit conversion.
    ''' </summary>
    Public Shared Function PassChecks(P As Percentage, b As Length, d As Length, mBarDia As Length, dc As Length, MaxSp As Length, tieBarDia As Length, tieSpacing As Length) As Boolean
        If P.value < 0.8 Then
            MsgBox("Min p% falied")
            PassChecks = False
        Else
            PassChecks = True
            If P.value > 6 Then
                MsgBox("Max p% falied")
                PassChecks = False
            Else
                PassChecks = True
                If mBarDia.value < 12 Then
                    MsgBox("Min main bar dia  failed")
                    PassChecks = False
                Else
                    PassChecks = True
                    If dc.value < 40 Then
                        MsgBox("Min cover failed")
                        PassChecks = False
                    Else
                        PassChecks = True
                        If MaxSp.value > 300 Then
                            MsgBox("max spacing of long bars failed")
                            PassChecks = False
                        Else
                            PassChecks = True
                            If tieBarDia.value < 6 Then
                                MsgBox("min tie main bar dia failed")
                                PassChecks = False
                            Else
                                PassChecks = True
                                If tieSpacing.value > 300 Then
                                    MsgBox("Max tie spacing failed")
                                    PassChecks = False
                                Else
                                    PassChecks = True
                                    If tieSpacing.value > 16 * mBarDia.value Then
                                        MsgBox("Max tie spacing failed")
                                        PassChecks = False
                                    Else
                                        PassChecks = True
                                        If tieSpacing.value > IIf(b.value < d.value, b.value, d.value) Then
                                            MsgBox("Spacing > than least lateral dimension failed")
                                            PassChecks = False
                                        Else
                                            PassChecks = True
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Function

    Public Shared Function PeeUZ(shp As ColumnShape, P As Percentage, fck As Stress, fy As Stress, L As Length, b As Length, d As Length, ByRef eMin As Length, IsBiaxial As Boolean, WriteToFile As Boolean) As Force
        Dim Ac, Asc As Area
        Dim Strng As String
        If shp = ColumnShape.Rectangle Then
            ' eMin is the larger of L/500 + d/30 and 20, rounded to a whole number and returned
            ' through ByRef. Example: L=3000 and d=450 give 6+15=21.
            eMin.value = Math.Round(IIf(L.value / 500 + d.value / 30 < 20, 20, L.value / 500 + d.value / 30), 0)
            If WriteToFile Then
                Strng = "= Max(" & CStr(L.value) & "/500+" & CStr(d.value) & "/ 30, 20)"
                WriteHtmlRow("Accidental Eccentricity", Strng, "eMin", CStr(eMin.value), "mm", "25.4 IS 456-2000")
            End If
            ' P is a percentage of the gross b·d area, and Ac is the gross area less the steel.
            ' Example: b=300, d=450 and P=2 give Asc=2700 and Ac=132300.
            Asc.value = P.value * b.value * d.value / 100
            Ac.value = b.value * d.value - Asc.value
            ' This branch is taken when eMin is within 5% of either dimension (21 ≤ 22.5 in the
            ' example above). For a uniaxial column, the steel coefficient is chosen by whether fy
            ' exceeds 260.
            If eMin.value <= d.value * 0.05 Or eMin.value <= b.value * 0.05 Then
                If Not IsBiaxial Then
                    If fy.value > 260 Then
                        PeeUZ.value = 0.4 * Ac.value * fck.value + 0.67 * Asc.value * fy.value
                        If WriteToFile Then
                            Strng = "= 0.4 *" & CStr(Ac.value) & "*" & CStr(fck.value) & "+ 0.67 *" & CStr(Asc.value) & "*" & CStr(fy.value)
                            WriteHtmlRow("Puz", Strng, "Puz", Format(PeeUZ.value, "###,000"), "N", "39.6 IS 456-2000")
                        End If
                    Else
                        PeeUZ.value = 0.4 * Ac.value * fck.value + 0.75 * Asc.value * fy.value
                        If WriteToFile Then
                            Strng = "= 0.4 *" & CStr(Ac.value) & "*" & CStr(fck.value) & "+ 0.75 *" & CStr(Asc.value) & "*" & CStr(fy.value)
                            WriteHtmlRow("Puz", Strng, "Puz", Format(PeeUZ.value, "###,000"), "N", "39.3 IS 456-2000")
                        End If
                    End If
                Else
                    PeeUZ.value = 0.45 * Ac.value * fck.value + 0.75 * Asc.value * fy.value
                    If WriteToFile Then
                        Strng = "= 0.45 *" & CStr(Ac.value) & "*" & CStr(fck.value) & "+ 0.75 *" & CStr(Asc.value) & "*" & CStr(fy.value)
                        WriteHtmlRow("Puz", Strng, "Puz", Format(PeeUZ.value, "###,000"), "N", "39.3 IS 456-2000")
                    End If
                End If
            Else
                ' When eMin exceeds 5% of both dimensions, only the biaxial case assigns a value
                ' here; otherwise the result keeps its default.
                If IsBiaxial Then
                    PeeUZ.value = 0.45 * Ac.value * fck.value + 0.75 * Asc.value * fy.value
                    If WriteToFile Then
                        Strng = "= 0.45 *" & CStr(Ac.value) & "*" & CStr(fck.value) & "+ 0.75 *" & CStr(Asc.value) & "*" & CStr(fy.value)
                        WriteHtmlRow("Puz", Strng, "Puz", Format(PeeUZ.value, "###,000"), "N", "39.3 IS 456-2000")
                    End If
                End If
            End If
        ElseIf shp = ColumnShape.circular Then
            ' The circular branch always takes the fixed–fixed effective length (0.65·L) and uses
            ' eMin = max(LE/300, 20) without rounding. Math.Atan(1)·b² is π/4·b², the area of a
            ' circle of diameter b. This branch computes Asc and Ac but does not assign
            ' PeeUZ.value.
            Dim LExy As Length = GetLEffectiveLength(L, Support.Fixed, Support.Fixed)
            eMin.value = IIf(LExy.value / 300 < 20, 20, LExy.value / 300)
            Asc.value = P.value * Math.Atan(1) * Math.Pow(b.value, 2) / 100
            Ac.value = Math.Atan(1) * Math.Pow(b.value, 2) - Asc.value
            If WriteToFile Then
                WriteHtmlHeader1Row("Needs Review of the PeeU method for circular sections", "red")
            End If
        End If
        ' The force unit is taken from fck for every shape, including the cases where no value was
        ' assigned.
        PeeUZ.Unit = fck.UnitForce

    End Function

    ''' <summary>
    ''' The result is chosen by the pair of end conditions, and Fixed/Pinned and Fixed/Free give the
    ''' same factor in either order. Pairs not listed (Pinned–Free, Free–Pinned, Free–Free) leave
    ''' the value at its default.
    ''' </summary>
    Public Shared Function GetLEffectiveLength(Lo As Length, Support1 As Support, Support2 As Support) As Length
        Select Case Support1
            Case Support.Fixed
                Select Case Support2
                    Case Support.Fixed
                        GetLEffectiveLength.value = 0.65 * Lo.value
                    Case Support.Pinned
                        GetLEffectiveLength.value = 0.8 * Lo.value
                    Case Support.Free
                        GetLEffectiveLength.value = 2 * Lo.value
                End Select
            Case Support.Pinned
                Select Case Support2
                    Case Support.Fixed
                        GetLEffectiveLength.value = 0.8 * Lo.value
                    Case Support.Pinned
                        GetLEffectiveLength.value = Lo.value
                End Select
            Case Support.Free
                Select Case Support2
                    Case Support.Fixed
                        GetLEffectiveLength.value = 2 * Lo.value
                End Select
        End Select
    End Function

    ''' <summary>
    ''' A ratio equal to the limit counts as not short. Example: Lax=3000, Dax=300 and limit=12 give
    ''' 10, so the column is short.
    ''' </summary>
    Public Shared Function ShortColumn(Lax As Length, Dax As Length, limit As Double, WriteToFile As Boolean) As Boolean
        Dim Slender As Double = Lax.value / Dax.value
        ShortColumn = IIf(Slender >= limit, False, True)
        If WriteToFile Then
            WriteHtmlRow("Slenderness Ratio", "=" & CStr(Lax.value) & "/" & CStr(Dax.value), "Sr", Format(Slender, "##,##0.0"), "", "")
        Else

        End If
    End Function

    ''' <summary>
    ''' Braced and unbraced columns fail if L exceeds 60 or 30 times either b or d. Cantilevers fail
    ''' when L &gt; 100·b²/d; for example, b=300 and d=450 give a limit of 20000. Any other ColType
    ''' leaves the result False, the Boolean default.
    ''' </summary>
    Public Shared Function CheckSlendernessLimits(ColType As ColumnType, L As Length, b As Length, d As Length, WriteToFile As Boolean) As Boolean
        If ColType = ColumnType.Braced Then
            If L.value > 60 * b.value Or L.value > 60 * d.value Then
                If WriteToFile Then
                    CheckSlendernessLimits = False
                    WriteHtmlRow("Slenderness limits crossed", "", "", "", "", "")
                Else
                    CheckSlendernessLimits = False
                End If
            Else
                CheckSlendernessLimits = True
            End If
        ElseIf ColType = ColumnType.Unbraced Then
            If L.value > 30 * b.value Or L.value > 30 * d.value Then
                If WriteToFile Then
                    CheckSlendernessLimits = False
                    WriteHtmlRow("Slenderness limits crossed", "", "", "", "", "")
                Else
                    CheckSlendernessLimits = False
                End If
            Else
                CheckSlendernessLimits = True
            End If
        ElseIf ColType = ColumnType.eCantilever Then
            ' Here b is squared and divided by d, so swapping b and d changes the limit.
            If L.value > 100 * b.value ^ 2 / d.value Then
                If WriteToFile Then
                    WriteHtmlRow("Slenderness limits crossed", "", "", "", "", "")
                    CheckSlendernessLimits = False
                Else
                    CheckSlendernessLimits = False
                End If
            Else
                CheckSlendernessLimits = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Opening with append=False and closing at once leaves an empty file at fPath &amp; fName
    ''' &amp; ".html". fPath is concatenated directly, so it must end with a path separator.
    ''' </summary>
    Public Shared Sub CreateHTML(ByRef fName As String, ByRef fPath As String)
        Dim fs As New StreamWriter(fPath & fName & ".html", False)
        fs.AutoFlush = True
        fs.Close()
    End Sub

    Public Shared Sub OpenHTML(ByRef fName As String, ByRef fPath As String)
        ' The writer opens in append mode and is stored in the shared fileName field, where it
        ' stays open after return for later writes.
        fileName = New StreamWriter(fPath & fName & ".html", True)
    End Sub

    ''' <summary>
    ''' With r = Ly/Lx, AlphaX = r⁴/(8(1+r⁴)) and AlphaY = r²/(8(1+r⁴)). Example: r=1 gives 0.0625
    ''' for both, and r=2 gives about 0.1176 and 0.0294.
    ''' </summary>
    Public Shared Sub SlabBendingMomentCoeficientsForCornersNotHeldDown(Lx As Double, Ly As Double, ByRef AlphaX As Double, ByRef AlphaY As Double)
        AlphaX = ((Ly / Lx) ^ 4) / (8 * (1 + (Ly / Lx) ^ 4))
        AlphaY = ((Ly / Lx) ^ 2) / (8 * (1 + (Ly / Lx) ^ 4))
    End Sub

    Public Shared Sub StressBlock_MyNotes()
        Dim Asc As Double
        Dim Beta As Double = 0.3
        Dim kux As Double = 0.6
        Dim Ec, Es, esy, fck As Double
        Dim fy As Double = 415
        fck = 25
        Dim J As Double
        Dim K As Double = 1.15
        J = 1.5
        Es = 200000
        Ec = 5000 * Math.Sqrt(fck)
        Asc = 1.0
        Dim fac, depth, MuLim As Double

        Dim padM As Double = Asc / (Beta * kux) * 100 '//% of reiforcement

        Dim P As Double
        Dim esc As Double = Math.Round(0.002 * P / 0.0035, 2)
        fac = Math.Round(2 / 3 / J * fck * P * Beta - 2 / 3 / J * fck * esc / 3 * Beta, 4)
        depth = Math.Round((P - (2 / 3 / J * fck * P * Beta * (P / 2) - 2 / 3 / J * fck * Beta * esc ^ 2 / 12) / (fac * fck * P * Beta)) / P, 3)
        Dim xu As Double = fy / K * Asc / (fac * fck * Beta)
        esy = fy / K / Es + 0.002
        Dim StrainRatio As Double = 0.0035 / (0.0035 + esy) * kux
        Dim Lever As Double = kux - depth
        MuLim = fy / K * Asc * Lever
        MuLim = fac * fck * StrainRatio * Beta * Lever
        Asc = fac * fck * StrainRatio * Beta / fy / K
        MuLim = Beta * kux ^ 2 * (fy / K * padM / 100 * (1 - depth * fy / K * fac / fck / J * padM / 100))
        MuLim = Beta * kux ^ 2 * fac * fck * xu / kux * (1 - depth * xu / kux)

        Dim MinY As Double = Math.Sqrt(MuLim / Beta / (fac * fck * StrainRatio * (1 - depth * StrainRatio)))

        Asc = MuLim / (fy / 1.15 * Lever)
    End Sub

    ''' <summary>
    ''' The first CodeRefs row whose Name equals NameInput wins. If none matches, Ref keeps the
    ''' value the caller passed in. The result is both written back through ByRef Ref and returned.
    ''' </summary>
    Public Shared Function GetCodeRef(ByRef oRCD As RCDesignProperties, ByRef Ref As String, NameInput As String) As String
        Dim ICodeRefsRow As MyTables.CodeRefsRow
        For Each ICodeRefsRow In oRCD.CodeRefs
            If ICodeRefsRow.Name = NameInput Then
                Ref = ICodeRefsRow.RefText
                Exit For
            End If
        Next
        Return Ref
    End Function
End Class
