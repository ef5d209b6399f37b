' Designs a short rectangular reinforced concrete column with moment for a trial steel percentage
' and produces its interaction-diagram coordinates. The trial percentage p1 goes through
' RebarSetNumbers, or PredefinedRebars when fyConst is set, to choose bars and recompute the
' percentage actually provided. Balanced-strain values then give the neutral-axis factor ku_d and
' the stress-block factors k1 and k2. These feed StressblockColumnNoGraph and InteractionDiagram,
' whose coordinates are copied into a result grid and optionally graphed. p1, trialIncr,
' IntDCoords and RebarConfigString are ByRef and updated for the caller.
Imports AEC.UnitSystems

Partial Public Class RCDesign

    ''' <summary>
    ''' On return p1 holds the rounded provided steel percentage and IntDCoords holds the
    ''' coordinates produced by InteractionDiagram; bDiaMin and minSp are reassigned inside, so
    ''' incoming values are not used.
    ''' </summary>
    Public Shared Function ColumnDesignShortWithMoment(ByVal b As Length, ByVal d As Length, ByVal dc As Length, ByVal fck As Stress, ByVal fy As Stress, ByVal Ec As Stress, ByVal Es As Stress, ByVal gc As Double, ByVal gs As Double, ByRef p1 As Percentage, ByRef trialIncr As Percentage, ByVal bDiaMin As Length, ByVal minSp As Length, ByVal BarFaces As Integer, ByRef IntDCoords() As Double, ByVal GraphON As Boolean, ByVal AboutXZString As String, ByRef RebarConfigString As String, ByVal WriteToFile As Boolean) As Percentage

        ' Never assigned, so it keeps its default False and the stress-block and
        ' interaction-diagram block below always runs.
        Dim ColumnOption2 As Boolean
        Dim sideOption As String = Nothing
        Dim Asc As New Area
        Dim Cac As Double
        Dim fst() As Double
        Dim dcX As Length

        Dim pt As Percentage

        Dim esu As Double
        Dim esuBal As Double
        Dim xuc As Length
        Dim xp As Length
        Dim ku_d As Double
        Dim k1, k2 As Double
        Dim rebar(,), capRebar(,), interactionDiagramTOP(,) As Object

        Dim pnumax As Double
        Dim m As Integer

        Dim xuArray() As Double
        Dim dspc() As Double
        Dim pt635Array As Percentage()
        Dim interactionDiagramResult As Object(,)
        Dim NoCurves As Integer
        Dim axisZX As String

        Dim l As Integer
        Dim fyConst As Boolean

        axisZX = Nothing

        xuc = New Length()
        dcX = New Length()
        xp = New Length()

        ' Only 0, 1 and 2 give a face label; any other value leaves axisZX as Nothing for the
        ' graph.
        If BarFaces = 1 Then
            axisZX = ("RFACE= SHORT SIDE ")
        End If
        If BarFaces = 2 Then
            axisZX = ("RFACE= LONG SIDE ")
        End If
        If BarFaces = 0 Then
            axisZX = ("RFACE= 4 SIDES ")
        End If

        esu = 0.0035
        fst = StressStrainRelation(gs, fy, Es)
        bDiaMin.value = 12 'This should be calculated automatically - just a starting bar size

        minSp = MinBarSpacing(bDiaMin)

        fyConst = False

        Dim rowCount As Integer = 1

        ' One row only, so the outer loop makes a single pass using the incoming trial percentage.
        ReDim pt635Array(rowCount - 1)
        pt635Array(0).value = p1.value
        Dim NORMALISE As Boolean = True

        ' NORMALISE is fixed True, giving 6 curves and 16 coordinates; the result grid width
        ' 2*(NoCurves+2) is 16 to match.
        If NORMALISE = True Then
            NoCurves = 6
            ReDim IntDCoords(15)
        Else
            NoCurves = 10
            ReDim IntDCoords(23)
        End If

        ReDim interactionDiagramResult(rowCount - 1, 2 * (NoCurves + 2) - 1)

        ReDim xuArray(rowCount - 1)
        ReDim dspc(rowCount - 1)

        For m = 0 To rowCount - 1

            If WriteToFile = True Then
                WriteHtmlHeader1Row("", "blue")
                WriteHtmlHeader1Row("", "blue")
                WriteHtmlHeader1Row("", "blue")
                WriteHtmlHeader1Row("", "blue")
                If GraphON = True Then WriteHtmlHeader1Row("RESULTS of PASSED Steel  = " & p1.value & "%", "blue") Else WriteHtmlHeader1Row("Trail Steel Percentage = " & p1.value & "% ", "blue")
                WriteHtmlHeader1Row("CURVE ~ " & m + 1 & "", "blue")
            End If

            p1 = pt635Array(m)

            If Not fyConst Then
                RebarSetNumbers(p1, b, d, dc, minSp, bDiaMin, rebar, Asc, RebarConfigString, WriteToFile)
                ' For example b=300, d=500 and Asc=1608 give 100*1608/150000 = 1.072, rounded to
                ' 1.07.
                pt.value = Math.Round(100.0R * Asc.value / (b.value * d.value), 2)
                ' 800*Atan(1) equals 200*pi, so the new increment is the percentage of 8 bars of
                ' bDiaMin (4 bars when not on four faces); with 12 mm bars and b*d=150000 this is
                ' 0.60.
                If pt.value > p1.value + trialIncr.value Then
                    If BarFaces = 0 Then
                        trialIncr.value = Math.Round(800.0R * Math.Atan(1.0R) * bDiaMin.value ^ 2 / (b.value * d.value), 2)
                    Else
                        trialIncr.value = Math.Round(400.0R * Math.Atan(1.0R) * bDiaMin.value ^ 2 / (b.value * d.value), 2)

                    End If
                End If
                p1.value = pt.value

                If WriteToFile = True Then
                    sideOption = "=100*" & Math.Round(Asc.value, 0) & "/(" & b.value & "*" & d.value & ")"
                    WriteHtmlRow("Steel % provided", sideOption, "&rho;", p1.value, "%", "100 * As / (b * d)")
                End If
            Else
                PredefinedRebars(rebar, Asc)
                p1.value = Math.Round(100.0R * Asc.value / (b.value * d.value), 2)

            End If

            ' Column 1 of the first rebar row is taken as the bar diameter, so dcX becomes the
            ' distance from the face to the bar centre.
            bDiaMin.value = rebar(0, 1)

            dcX.value = dc.value + bDiaMin.value / 2

            ' Runs only on the first pass; later rows would reuse the same balanced values.
            If m = 0 Then

                ''*************** BALANCE STRAIN *************'

                esuBal = Math.Round(fy.value / gs / Es.value + 0.002, 4)
                If WriteToFile = True Then
                    sideOption = "=(" & fy.value & "/" & gs & "/" & Es.value & ") + 0.002"
                    WriteHtmlRow("Yield Concrete strain", sideOption, "&epsilon;<sub> su </sub>", esuBal, "", "(fy / gs / Es) + 0.002")
                End If
                ' With fy=415, gs=1.15, Es=200000, esuBal is 0.0038; for d=500 and dcX=46 this
                ' gives 0.0035/0.0073*454, about 218.
                xuc.value = Math.Round(0.0035 / (0.0035 + esuBal) * (d.value - dcX.value), 0)

                If WriteToFile = True Then
                    sideOption = "=(" & 0.0035 & "/ (0.0035 +" & Math.Round(esuBal, 5) & ")) * (" & d.value & "-" & dcX.value & ")"
                    WriteHtmlRow("Balanced depth of NA", sideOption, "Xu", xuc.value, "", "")
                End If

                ku_d = Math.Round(xuc.value / d.value, 2)

                If WriteToFile = True Then
                    sideOption = "=" & xuc.value & "/" & d.value
                    WriteHtmlRow("Factor k: NA/Depth", sideOption, "k", ku_d, "", "Xu/d")
                End If

                ' Neutral axis within the section uses the rectangular-parabolic block; the Else
                ' branch handles ku_d above 1.
                If xuc.value <= d.value Then
                    ' Strain reaches 0.002 at this distance from the neutral axis; for xuc=218 it
                    ' gives 124.57.
                    xp.value = Math.Round(0.002 * xuc.value / 0.0035, 2)
                    If WriteToFile = True Then
                        sideOption = "=0.002 * " & xuc.value & "/ 0.0035 "
                        WriteHtmlRow("Parabolic depth", sideOption, "Xp", xp.value, "mm", "Rectangular depth Xr = Xu - Xp")
                    End If
                    ' Block force is 0.67*fck/gc*b*(xuc - xp/3), because the parabolic part over
                    ' depth xp has two thirds the area of the rectangle it replaces.
                    Cac = 0.67 / gc * fck.value * xuc.value * b.value - 0.67 / gc * fck.value * xp.value / 3 * b.value
                    If WriteToFile = True Then
                        sideOption = "=((0.67 /" & gc & ")*" & fck.value & "*" & xuc.value & "*" & b.value & ")-((0.67 /" & gc & ")*" & fck.value & "*" & xp.value & "/3*" & b.value & ")"
                        WriteHtmlRow("Compression", "Xu/d", "C", Format(Cac, "##,000"), "", sideOption)

                    End If

                    ' k1 normalises the force by fck*b*xuc so the interaction routine can scale
                    ' it.
                    k1 = Math.Round(Cac / (fck.value * xuc.value * b.value), 2)

                    If WriteToFile = True Then
                        sideOption = "=" & Format(Cac, "##,000") & "/ (" & fck.value & "*" & xuc.value & "*" & b.value & ")"
                        WriteHtmlRow("Compression factor k1", sideOption, "k1", k1, "", "Compression/(fck*b*Xu)")
                    End If

                    ' The block moment about the neutral axis divided by its force is the lever
                    ' from the axis; subtracting it from xuc and dividing by xuc gives k2, the
                    ' centroid depth as a fraction of xuc from the compression edge.
                    k2 = Math.Round((xuc.value - (0.67 / gc * fck.value * xuc.value * b.value * (xuc.value / 2) - 0.67 / gc * fck.value * b.value * xp.value ^ 2 / 12) / (k1 * fck.value * xuc.value * b.value)) / xuc.value, 3)
                    If WriteToFile = True Then
                        sideOption = "=(" & xuc.value & "-(((0.67/" & gc & ")*" & fck.value & "*" & xuc.value & "*" & b.value & "*(" & xuc.value & "/2)-((0.67/" & gc & ") *" & fck.value & "*" & b.value & "*" & xp.value & "^ 2 /12))/(" & k1 & "*" & fck.value & "*" & xuc.value & "*" & b.value & "))) /" & xuc.value
                        WriteHtmlRow("CG from compr edge", "", "k2", k2, "", " 37.1c IS 456 clause " & sideOption)

                    End If

                Else
                    ' For ku_d above 1 the force and centroid use the whole depth d with a
                    ' correction scaled by pnumax.
                    pnumax = (0.67 / gc) * fck.value * (4 / (7 * ku_d - 3)) ^ 2
                    Cac = (0.67 / gc * fck.value * d.value - (4 / 21) * pnumax * d.value) * b.value
                    k1 = Cac / (fck.value * d.value * b.value)
                    k2 = (0.67 / gc * fck.value * d.value ^ 2 / 2 - (8 / 49) * pnumax * d.value ^ 2) * b.value / Cac / d.value
                End If
            End If

            If ColumnOption2 = False Then

                If WriteToFile = True Then
                    ' When writing, GraphON is passed through; otherwise graphing is turned off.
                    StressblockColumnNoGraph("fck and fy Yield " & p1.value, 10.0R, 10.0R, xuc, k2, b, d, dc, bDiaMin, minSp, rebar, capRebar, ku_d, esu, fy, gs, Es, fst, interactionDiagramTOP, BarFaces, GraphON)
                Else
                    StressblockColumnNoGraph("fck and fy Yield " & p1.value, 10.0R, 10.0R, xuc, k2, b, d, dc, bDiaMin, minSp, rebar, capRebar, ku_d, esu, fy, gs, Es, fst, interactionDiagramTOP, BarFaces, False)
                End If
                ' The returned array replaces IntDCoords, so its length comes from
                ' InteractionDiagram rather than the earlier ReDim.
                IntDCoords = InteractionDiagram(ku_d, k1, k2, esu, b, d, dcX, p1, fck, fy, gs, Es, fst, rebar, capRebar, interactionDiagramTOP, dc, bDiaMin, minSp, BarFaces, GraphON, NoCurves, NORMALISE, IntDCoords, AboutXZString, WriteToFile)
            End If

            Dim d2 As Integer = 0

            ' Copies NoCurves+2 coordinate pairs, i.e. 16 values for 6 curves, from IntDCoords
            ' into this row of the grid.
            For l = 0 To NoCurves + 1

                interactionDiagramResult(m, d2) = IntDCoords(d2)
                interactionDiagramResult(m, d2 + 1) = IntDCoords(d2 + 1)
                d2 = d2 + 2
            Next

            ' These per-row ratios are handed to SimpleGraphFixedAxes alongside the result grid.
            xuArray(m) = Math.Round(p1.value / fck.value, 2)
            dspc(m) = Math.Round(dcX.value / d.value, 2)

        Next m

        If WriteToFile = True Then

            If GraphON = True Then

                WriteHtmlHeader1Row("", " ")
                WriteHtmlHeader1Row("Interaction-CURVES", "red")
                SimpleGraphFixedAxes(interactionDiagramResult, "ID " & AboutXZString, 200, 400, axisZX, False, False, False, xuArray, dspc)

            End If
        End If

        ' Same value the caller sees through the ByRef p1.
        Return p1

    End Function
End Class
