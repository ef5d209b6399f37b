' Runs ductility checks on a designed reinforced concrete beam and works out the bar sets those
' checks read. StoreResults appends a tblSteelMain row for a zone from named required and provided
' areas. RebarSetNumbersBeams then chooses bar counts and diameters for each row's required areas
' and writes a text label and the provided area back to the row. DuctileChecksBeams reads those
' provided areas and labels to compute steel percentages, parse a bar diameter and run the member
' checks, so the shared RC tables must be filled in that order. When WriteToFile is set, each
' check also writes report rows.
Imports AEC.UnitSystems
Imports System.Math
Imports System
Imports AEC.Math
Imports Microsoft.VisualBasic

Partial Public Class RCDesign


#Region "BEAMS"


    ''' <summary>
    ''' No check here stops the routine on a failure, so every check runs and later ones reuse
    ''' percentages set by earlier ones. Every steel percentage uses the same effective depth, Dg −
    ''' dc − bDia/2, and is taken over b times that depth.
    ''' </summary>
    Public Shared Sub DuctileChecksBeams(ByRef RC As RCDesignProperties, ByVal WriteToFile As Boolean)
        'To be called AFTER the rcbeam design is carried out 
        'and to be called just before writing to drawing 
        Dim Lprime As Length = RC.L
        Dim bf As Length = RC.b
        Dim Df As Length = RC.Dg
        Dim fck As Stress = RC.fck
        Dim fy As Stress = RC.fy
        Dim elong As Percentage = RC.elong
        Dim uptRatio As Percentage
        Dim ucmpRatio As Percentage
        Dim EffDepth As Length
        Dim AxialStress As Stress
        Dim MaxAxialStress As Double
        Dim bool1 As Boolean
        Dim rcbeam As MyTables.BeamsRow
        Dim rcsteel As MyTables.tblSteelMainRow
        Dim BarDias As Length
        Dim NrOfFloors As Integer
        Dim SmallUnitSys As UnitSystem
        Dim BigUnitSys As UnitSystem
        NrOfFloors = RC.NrOfFloors
        'axial force check
        rcbeam = RC.SevereBeamForces.FindByID(0)
        MaxAxialStress = rcbeam.FX
        For Each rcbeam In RC.SevereBeamForces
            If rcbeam.FX > MaxAxialStress Then MaxAxialStress = rcbeam.FX
        Next
        Dim referencecode As String = Nothing
        If WriteToFile Then
            ReportBreak("DUCTILE DETAILING CHECKS", "blue")
        End If
        ' Example: FX = 150 with b = 300 and Dg = 500 gives 150 × 1000 / 150000 = 1.0, which the
        ' report compares with 0.1 × fck.
        AxialStress.value = (MaxAxialStress * 1000 / (bf.value * Df.value))
        bool1 = sqBeamMaxAxialStressCheck(AxialStress, fck)
        If WriteToFile Then
            If Not bool1 Then
                WriteHtmlRow("Axial Stress > 0.1 fck", AxialStress.value & ">" & 0.1 * fck.value, "", CStr(fck.value), "", " Acts as Beam 6.1.1 IS 13920")
            Else : WriteHtmlRow("Axial Stress < 0.1 fck", "= " & CStr(AxialStress.value), "", "", "", "Acts as beam 6.1.1 IS 13920")
            End If
        End If

        bool1 = sqMaxfy(fy, elong)
        If WriteToFile Then
            If Not bool1 Then
                WriteHtmlRow("Steel grade FAILS", "Since elongation = " & CStr(elong.value) & " <= 14.5%", "", "", "", GetCodeRef(RC, referencecode, "fy") & "(from DDBeams)")
            Else : WriteHtmlRow("Steel grade PASS", "", "", "", "", GetCodeRef(RC, referencecode, "fy") & "(from DDBeams)")
            End If
        End If
        bool1 = sqMinfck(fck, NrOfFloors)
        If WriteToFile Then
            If Not bool1 Then
                WriteHtmlRow("Concrete grade FAIL", "Since more than = " & CStr(NrOfFloors), "", "", "", GetCodeRef(RC, referencecode, "fck") & "Since fck < 20 N/mm^2 (from DDBeams)")
            Else : WriteHtmlRow("Concrete grade PASS", "", "", "", "", GetCodeRef(RC, referencecode, "fck") & "(from DDBeams)")
            End If
        End If
        '''''''''''''''''''''''''''vertical section of beam
        Dim d As Length
        ' The smaller of width and depth is the dimension checked. IIf evaluates both branches and
        ' returns an Object that is converted back to Length.
        d = IIf(bf.value < Df.value, bf, Df)
        bool1 = sqBeamMinWidth(d)
        If WriteToFile Then
            If Not bool1 Then
                WriteHtmlRow("Min Beam Dimension FAILS", "Since < than = " & CStr(200) & "mm", "", CStr(d.value), "mm", GetCodeRef(RC, referencecode, "MinWidth"))
            Else : WriteHtmlRow("Min Beam Dimension PASS", "", "", CStr(d.value), "mm", GetCodeRef(RC, referencecode, "MinWidth"))
            End If
        End If
        Dim RatioBoolean As String
        RatioBoolean = sqBeamWidthDepthRatio(bf, Df)
        If WriteToFile Then
            WriteHtmlRow("Width to Depth Ratio", "must be > 0.3", "", (RatioBoolean), "", GetCodeRef(RC, referencecode, "DepthRatio"))
        End If
        ' Example of the percentage used throughout: AstP = 942, b = 300, Dg = 500, dc = 25, bDia
        ' = 20 gives a depth of 465 and 94200 / 139500 = 0.675 after rounding to three places. The
        ' ID 0 row only seeds the search that follows.
        rcsteel = RC.tblSteelMain.FindByID(0)
        '''''''''''''''''''''''begin Rebar Checks
        uptRatio.value = Round(rcsteel.AstP * 100 / (bf.value * (Df.value - RC.dc.value - RC.bDia.value / 2)), 3)
        ucmpRatio.value = Round(rcsteel.AscP * 100 / (bf.value * (Df.value - RC.dc.value - RC.bDia.value / 2)), 3)
        '''''checks for Max ratio of steel'''''''''''''''''''''

        Dim compratio As Double, tenratio As Double
        ' After this loop, uptRatio and ucmpRatio hold the smallest provided tension and
        ' compression percentages over all rows.
        For Each rcsteel In RC.tblSteelMain
            tenratio = Round(rcsteel.AstP * 100 / (bf.value * (Df.value - RC.dc.value - RC.bDia.value / 2)), 3)
            compratio = Round(rcsteel.AscP * 100 / (bf.value * (Df.value - RC.dc.value - RC.bDia.value / 2)), 3)
            If uptRatio.value > tenratio Then uptRatio.value = tenratio
            If ucmpRatio.value > compratio Then ucmpRatio.value = compratio
        Next
        ''''Checks for MIn% of Steel (ptMin)'''''''''''''''
        Dim ptMinRatio As Percentage
        ' If even the smallest provided tension percentage is below ptMin, uptRatio is raised to
        ' ptMin and a review row is written.
        ptMinRatio = sqBeamMinFaceTensionMinSteelRatio(RC, fck, RC.fy, WriteToFile)
        '''Given ptprov is less than ptMin  ''
        Dim fTensionRatio As Percentage
        If uptRatio.value < ptMinRatio.value Then
            uptRatio.value = ptMinRatio.value
            If WriteToFile Then
                WriteHtmlRow("Provided steel needs review", "", "ptMin", CStr(uptRatio.value), "%", "")
            End If
        End If
        ' The same loop with "<" turns both values into maxima. uptRatio becomes the larger of the
        ' floor above and the biggest provided tension percentage, and ucmpRatio becomes the
        ' biggest compression percentage. The maximum face tension check at the support uses
        ' these.
        For Each rcsteel In RC.tblSteelMain
            tenratio = Round(rcsteel.AstP * 100 / (bf.value * (Df.value - RC.dc.value - RC.bDia.value / 2)), 3)
            compratio = Round(rcsteel.AscP * 100 / (bf.value * (Df.value - RC.dc.value - RC.bDia.value / 2)), 3)
            If uptRatio.value < tenratio Then uptRatio.value = tenratio
            If ucmpRatio.value < compratio Then ucmpRatio.value = compratio
        Next

        ''''''

        'maximum tension steel at support
        fTensionRatio = sqBeamMaxFaceTensionMinSteelRatio(RC, uptRatio, WriteToFile)
        'the support steel pt must also be equal to or greater than the mid span positive pt
        ''''''
        'mind if AscR >AstR you need a double reinforced check
        '''''
        Dim pcCheckRatio As Percentage
        ' The compression to tension check runs twice against the largest provided compression
        ' percentage. The first run uses the required tension of row ID 0, and the second uses the
        ' row whose ID is Count − 2. Only the second result stays in pcCheckRatio.
        rcsteel = RC.tblSteelMain.FindByID(0)
        uptRatio.value = Round(rcsteel.AstR * 100 / (bf.value * (Df.value - RC.dc.value - RC.bDia.value / 2)), 3)
        pcCheckRatio = sqBeamCompressionTensionSteelRatio(RC, ucmpRatio, uptRatio, WriteToFile)

        rcsteel = RC.tblSteelMain.FindByID(RC.tblSteelMain.Rows.Count - 2)
        uptRatio.value = Round(rcsteel.AstR * 100 / (bf.value * (Df.value - RC.dc.value - RC.bDia.value / 2)), 3)

        pcCheckRatio = sqBeamCompressionTensionSteelRatio(RC, ucmpRatio, uptRatio, WriteToFile)
        ' This pass turns both values back into minima. uptRatio starts from the required
        ' percentage of row Count − 2, so it ends as the smaller of that and every provided
        ' tension percentage.
        For Each rcsteel In RC.tblSteelMain
            tenratio = Round(rcsteel.AstP * 100 / (bf.value * (Df.value - RC.dc.value - RC.bDia.value / 2)), 3)
            compratio = Round(rcsteel.AscP * 100 / (bf.value * (Df.value - RC.dc.value - RC.bDia.value / 2)), 3)
            If uptRatio.value > tenratio Then uptRatio.value = tenratio
            If ucmpRatio.value > compratio Then ucmpRatio.value = compratio
        Next
        ' fTensionRatio ends as the larger required tension percentage of rows ID 0 and Count − 2.
        ' For example, 0.52 and 0.61 give 0.61.
        rcsteel = RC.tblSteelMain.FindByID(0)
        ' for end supports
        fTensionRatio.value = Round(rcsteel.AstR * 100 / (bf.value * (Df.value - RC.dc.value - RC.bDia.value / 2)), 3)
        ' TempEffDepth is the same effective depth used in all the percentages and is passed on to
        ' the lapping and hoop spacing checks.
        Dim TempEffDepth As Length
        TempEffDepth.value = Df.value - RC.dc.value - RC.bDia.value / 2
        Dim tempPt As Double

        rcsteel = RC.tblSteelMain.FindByID(RC.tblSteelMain.Rows.Count - 2)

        tempPt = Round(rcsteel.AstR * 100 / (bf.value * TempEffDepth.value), 3)
        fTensionRatio.value = IIf(fTensionRatio.value > tempPt, fTensionRatio.value, tempPt)
        'Now check and get the max. reinf req.
        Dim pttmax As Percentage
        pttmax = sqBeamMinMaxSteelRatio(RC, uptRatio, fTensionRatio, WriteToFile)
        ''''''''''''''''''''Lapping and developmennt lengths''''''''''''
        Dim DevLength As Length
        Dim LengthFromEndSupports(1) As Length
        Dim OnlyCheckExternalJoin As Boolean = RC.IsExtJoint
        Dim IsDeformedSteel As Boolean = RC.IsDeformedSteel
        rcsteel = RC.tblSteelMain.FindByID(0)
        Dim tempStr As String = rcsteel.AstStr
        ' The diameter is read from the bar label built in RebarSetNumbersBeams, which ends in
        ' "&Phi;" (5 characters), so the last 7 characters are "20&Phi;" and the first two give
        ' 20. This works only for two-digit diameters, and CDbl throws if those two characters are
        ' not numeric.
        tempStr = Left(Right(tempStr, 7), 2)
        BarDias.value = CDbl(tempStr)
        ' Development lengths are computed only for external joints. The first uses the bar parsed
        ' from row ID 0 as not supporting, and the second uses the bar parsed from row ID 1's
        ' label as supporting. Each result is checked at the joint and stored in
        ' LengthFromEndSupports.
        If OnlyCheckExternalJoin Then
            Dim IsSupportingRC As Boolean
            'lets evaluate if the beam is lapping with the column 
            IsSupportingRC = False
            DevLength = DevelopmentLength(fy, BarDias, fck, IsSupportingRC, IsDeformedSteel, SmallUnitSys, BigUnitSys, WriteToFile)
            LengthFromEndSupports(0) = sqBeamLDBothFacesExternalJoint(RC, DevLength, BarDias, OnlyCheckExternalJoin, WriteToFile)
            rcsteel = RC.tblSteelMain.FindByID(1)
            tempStr = rcsteel.AstStr
            tempStr = Left(Right(tempStr, 7), 2)
            BarDias.value = CDbl(tempStr)
            IsSupportingRC = True
            DevLength = DevelopmentLength(fy, BarDias, fck, IsSupportingRC, IsDeformedSteel, SmallUnitSys, BigUnitSys, WriteToFile)
            LengthFromEndSupports(1) = sqBeamLDBothFacesExternalJoint(RC, DevLength, BarDias, OnlyCheckExternalJoin, WriteToFile)
        End If
        'A check on the Lapping Chainages, that is the location of the lapped rebar
        Dim LapChainage As Length
        Dim LapSpacing As Length
        ' The remaining checks run in order on the same RC: lap position, minimum hoop diameter,
        ' hoop spacing at laps, then spacing in the end regions and in the central region.
        sqBeamLappingChainage(RC, LapChainage, LapSpacing, DevLength, TempEffDepth, WriteToFile)
        sqBeamHoopDiaMin(RC, RC.s_bar, Lprime, WriteToFile)
        sqBeamColHoopSpacingLapJoint(RC, RC.Sv, WriteToFile)
        Dim hbeams As Length
        ' hbeams takes the last parsed diameter, which is row ID 1 on external joints and row ID 0
        ' otherwise.
        hbeams = BarDias
        sqBeamHoopSpacingCriticalSection(RC, EffDepth, TempEffDepth, hbeams, WriteToFile) 'sets the hoop spacing in J&K region of a beam
        sqBeamHoopSpacingNonCriticalSection(RC, EffDepth, RC.Sv, TempEffDepth, WriteToFile) 'sets the hoop spacing in the central region of the beam
    End Sub
    ''' <summary>
    ''' For every tblSteelMain row, this sizes tension bars from AstR and compression bars from
    ''' AscR. It tries rows of bars at the design diameter and steps to later entries of
    ''' UsableBarDias when the bars do not fit the width. Each side writes a label and the provided
    ''' area back to the row.
    ''' </summary>
    Public Shared Sub RebarSetNumbersBeams(ByVal RC As RCDesignProperties)
        'hoop steel determined from other function
        'the number and size of the tension and compression bars
        'of each rebar set are derived here
        Dim s_bars(RC.UsableBarDias.Rows.Count - 1) As Double
        Dim BarDiaObjectIndex As Integer
        Dim barDia As Length = RC.bDia
        Dim er As Integer 'iterates through the available bar dias
        er = 0
        ' s_bars copies the usable diameters in table order. StartIndex is the position of
        ' RC.bDia, or 0 if bDia is not in the list.
        For Each ws_bars As MyTables.UsableBarDiasRow In RC.UsableBarDias
            s_bars(er) = ws_bars.Dia
            If barDia.value = s_bars(er) Then BarDiaObjectIndex = er
            er = er + 1
        Next
        Dim StartIndex As Integer = BarDiaObjectIndex
        ''''''''''''
        Dim barArea As Area
        Dim clearCover As Length = RC.dc
        Dim effCover As Length
        Dim b As Length
        b = RC.b
        Dim Dg As Length
        Dim es As Length
        Dim minsp As Length = RC.minSp
        Dim arearebar As Area
        Dim barsAccomm As Integer
        Dim delbars As Integer
        For Each rcbeam As MyTables.tblSteelMainRow In RC.tblSteelMain
            For intloops As Integer = 0 To 1 ' 0 is for tension; 1 is for compression
                ' Each side restarts from the design diameter, so a step-up made for tension does
                ' not carry over to compression.
                BarDiaObjectIndex = StartIndex
                barDia = RC.bDia
                If intloops = 0 Then
                    barArea.value = rcbeam.AstR
                Else
                    barArea.value = rcbeam.AscR
                End If

                Dim y As Integer = 0
                Dim n As Integer = 0
                delbars = 0
                Dim bars(,) As Object
                Do
                    ' ReDim without Preserve clears bars on each pass, so row 0 is reset to two
                    ' bars of the current diameter and extra rows are rebuilt below. es is the
                    ' distance from the face to the bar centre.
                    ReDim bars(0 To y, 0 To 1)
                    bars(0, 0) = 2 ' to start with two bars
                    bars(0, 1) = s_bars(BarDiaObjectIndex)
                    es.value = clearCover.value + s_bars(BarDiaObjectIndex) / 2 ' for each row change in dia
                    Dg = RC.Dg
                    effCover.value = Dg.value - es.value
                    arearebar = GetAreaRebars(bars)

                    ' If two bars already exceed the required area, the loop ends with those two
                    ' bars.
                    If arearebar.value > barArea.value Then Exit Do
                    ' This gives the bars per row that fit the width at the set clear spacing.
                    ' Example: b = 300, cover 25 and diameter 16 give es = 33, and Fix(234 / (25 +
                    ' 16)) = Fix(5.7) = 5.
                    barsAccomm = CInt(Fix(((b.value - 2 * es.value) / (minsp.value + barDia.value))))
                    If Not y = 0 Then


                        ' Atan(1) is π/4, so the divisor is one bar's area. delbars becomes 1 when
                        ' the required area exceeds two bars' worth; otherwise it keeps the total
                        ' from the previous pass. Added rows use the previous diameter once the
                        ' start diameter has been passed.
                        If barArea.value / (Atan(1) * s_bars(BarDiaObjectIndex) ^ 2) > 2 Then delbars = 1
                        For n = 1 To y
                            bars(n, 0) = delbars
                            If BarDiaObjectIndex > StartIndex Then
                                ' the bar dia of the added rows should be one behind
                                bars(n, 1) = s_bars((BarDiaObjectIndex - 1))
                            Else
                                bars(n, 1) = s_bars(BarDiaObjectIndex)
                            End If
                        Next n

                    End If
                    ' delbars is recomputed as the total bar count over all rows and compared with
                    ' barsAccomm.
                    delbars = 0
                    For n = 0 To y
                        delbars = delbars + bars(n, 0)
                    Next n
                    ' If the bars do not fit in width, start again from a single row using the
                    ' next entry in UsableBarDias, while one remains.
                    If delbars > barsAccomm AndAlso BarDiaObjectIndex < UBound(s_bars) Then
                        ' A step-up drops the added rows, so the search restarts with two bars of
                        ' the new diameter. Once the last diameter is reached, rows keep being
                        ' added even if they exceed barsAccomm.
                        y = 0
                        'since you are making a departure now
                        BarDiaObjectIndex = BarDiaObjectIndex + 1
                        barDia.value = s_bars(BarDiaObjectIndex)
                    Else
                        ' A row is added for the next pass unless the area already exceeds the
                        ' requirement. The loop also ends once the provided area reaches 98% of
                        ' the required area; for example, 970 against 985 passes because 985 ×
                        ' 0.98 = 965.3.
                        arearebar = GetAreaRebars(bars)
                        If arearebar.value > barArea.value Then Exit Do
                        y = y + 1 ' adds start bars


                    End If
                Loop Until arearebar.value >= barArea.value * 0.98
                ' barArea becomes the provided area written as AstP for tension. The compression
                ' side writes arearebar, the last area computed inside the loop.
                barArea = GetAreaRebars(bars)
                Dim p As Integer
                barDia.value = bars(0, 1)

                Dim ConcatString As String
                ' This builds a label of the form "count-dia&Phi;" that is later parsed for the
                ' bar diameter.
                For p = 0 To UBound(bars, 1)
                    ' Counts are summed while consecutive rows share a diameter, giving
                    ' "count-dia&Phi;". A change of diameter writes a "+"-ended label of that
                    ' row's count and the previous row's diameter. One row of 3 bars of 16 gives
                    ' "3-16&Phi;".
                    If p = 0 Then
                        y = bars(p, 0)
                        ConcatString = ""
                        If UBound(bars, 1) = 0 Then
                            ConcatString = bars(p, 0) & "-" & bars(p, 1) & "&Phi;"
                        End If

                    ElseIf bars(p, 1) = bars(p - 1, 1) Then
                        y = y + bars(p, 0)
                        If p = UBound(bars, 1) Then ConcatString = ConcatString & y & "-" & bars(p, 1) & "&Phi;"
                    Else

                        ConcatString = bars(p, 0) & "-" & bars(p - 1, 1) & "&Phi;" & "+"
                    End If
                Next p
                If intloops = 0 Then
                    rcbeam.AstStr = ConcatString
                    rcbeam.AstP = barArea.value
                Else
                    rcbeam.AscStr = ConcatString
                    rcbeam.AscP = arearebar.value
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Appends one tblSteelMain row for a zone from a name/value array, where row 0 of
    ''' DerivedParams holds names and row 1 holds values. Only AstReq, AstProv, AscReq and AscProv
    ''' are used, each rounded to a whole number. A repeated name keeps its last value, and a
    ''' missing one stays Nothing.
    ''' </summary>
    Public Shared Sub StoreResults(ByVal Zone As String, ByRef Index As Integer, ByVal DerivedParams(,) As Object, ByRef tblSteelMain As MyTables.tblSteelMainDataTable, ByVal WriteToFile As Boolean)

        ' Only column Index of this 5 by Index+1 array is filled. Its slots hold the zone, the
        ' required and provided tension area, and the required and provided compression area.
        Dim FinalParams(4, Index) As Object
        FinalParams(0, Index) = Zone
        Dim er As Integer
        For er = 0 To UBound(DerivedParams, 2)


            If DerivedParams(0, er) = "AstReq" Then
                FinalParams(1, Index) = Math.Round(DerivedParams(1, er), 0)
            ElseIf DerivedParams(0, er) = "AstProv" Then
                FinalParams(2, Index) = Math.Round(DerivedParams(1, er), 0)
            End If
            If DerivedParams(0, er) = "AscReq" Then
                FinalParams(3, Index) = Math.Round(DerivedParams(1, er), 0)
            ElseIf DerivedParams(0, er) = "AscProv" Then
                FinalParams(4, Index) = Math.Round(DerivedParams(1, er), 0)
            End If

        Next
        ' The two trailing empty strings fill the last two columns of the new row.
        tblSteelMain.AddtblSteelMainRow(FinalParams(0, Index), FinalParams(1, Index), FinalParams(2, Index), FinalParams(3, Index), FinalParams(4, Index), "", "")


    End Sub
#End Region
End Class
