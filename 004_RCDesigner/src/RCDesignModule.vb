' Produces parts of an HTML design report for reinforced concrete columns and supplies design
' inputs through ByRef parameters. TableFormat writes the page head and opens a table, and the
' table methods here write rows through shared Write helpers and then a closing table tag.
' SevereForces ranks the column force rows held on the design properties and hands the top three
' cases, scaled, back to the caller. DuctileChecksColumns runs a fixed sequence of member checks
' and writes a report row for each only when WriteToFile is True. ParameterAssignments fills fixed
' material and detailing values, converting most of them between the given unit systems.
Imports AEC.UnitSystems

Partial Public Class RCDesign

#Region "NEW REPORTING TECHNIQUE"

    ''' <summary>
    ''' Loads fixed values into slice 0 of ColForces and writes them as HTML rows. The caller's
    ''' array must allow indices up to (0, 3, 1, 7). LID and JID are inclusive upper bounds for the
    ''' load-case and joint loops, so they must be at most 3 and 1 for every row to come from the
    ''' values set here.
    ''' </summary>
    Public Shared Sub MemberForcesWorstWithTable(ByVal MID As Integer, ByVal LID As Integer, ByVal JID As Integer, ByVal ColForces(,,,) As Double)
        ' Slots 0 to 5 of the last index hold the six components in header order (Fx, Fy, Fz, Mx,
        ' My, Mz). Slot 6 holds the load case number and slot 7 the joint number, which appear in
        ' the first two columns.
        ColForces(0, 0, 0, 0) = -2.87
        ColForces(0, 0, 0, 1) = -73.51
        ColForces(0, 0, 0, 2) = -5.42
        ColForces(0, 0, 0, 3) = 8.12
        ColForces(0, 0, 0, 4) = 0
        ColForces(0, 0, 0, 5) = -4.47
        ColForces(0, 0, 0, 6) = 5
        ColForces(0, 0, 0, 7) = 5
        ColForces(0, 0, 1, 0) = 2.87
        ColForces(0, 0, 1, 1) = 79.2
        ColForces(0, 0, 1, 2) = 5.42
        ColForces(0, 0, 1, 3) = 3.82
        ColForces(0, 0, 1, 4) = 0
        ColForces(0, 0, 1, 5) = -1.84
        ColForces(0, 0, 1, 6) = 5
        ColForces(0, 0, 1, 7) = 1
        ColForces(0, 1, 0, 0) = -2.29
        ColForces(0, 1, 0, 1) = -58.81
        ColForces(0, 1, 0, 2) = -4.34
        ColForces(0, 1, 0, 3) = 6.49
        ColForces(0, 1, 0, 4) = 0
        ColForces(0, 1, 0, 5) = -3.57
        ColForces(0, 1, 0, 6) = 6
        ColForces(0, 1, 0, 7) = 5
        ColForces(0, 1, 1, 0) = 2.29
        ColForces(0, 1, 1, 1) = 63.36
        ColForces(0, 1, 1, 2) = 4.34
        ColForces(0, 1, 1, 3) = 3.05
        ColForces(0, 1, 1, 4) = 0
        ColForces(0, 1, 1, 5) = -1.47
        ColForces(0, 1, 1, 6) = 6
        ColForces(0, 1, 1, 7) = 1
        ColForces(0, 2, 0, 0) = -2.47
        ColForces(0, 2, 0, 1) = -61.03
        ColForces(0, 2, 0, 2) = -4.95
        ColForces(0, 2, 0, 3) = 7.38
        ColForces(0, 2, 0, 4) = 0.01
        ColForces(0, 2, 0, 5) = -3.84
        ColForces(0, 2, 0, 6) = 7
        ColForces(0, 2, 0, 7) = 5
        ColForces(0, 2, 1, 0) = 2.47
        ColForces(0, 2, 1, 1) = 66.72
        ColForces(0, 2, 1, 2) = 4.95
        ColForces(0, 2, 1, 3) = 3.5
        ColForces(0, 2, 1, 4) = -0.01
        ColForces(0, 2, 1, 5) = -1.61
        ColForces(0, 2, 1, 6) = 7
        ColForces(0, 2, 1, 7) = 1
        ColForces(0, 3, 0, 0) = -1.48
        ColForces(0, 3, 0, 1) = -36.62
        ColForces(0, 3, 0, 2) = -2.97
        ColForces(0, 3, 0, 3) = 4.43
        ColForces(0, 3, 0, 4) = 0
        ColForces(0, 3, 0, 5) = -2.3
        ColForces(0, 3, 0, 6) = 8
        ColForces(0, 3, 0, 7) = 5
        ColForces(0, 3, 1, 0) = 1.48
        ColForces(0, 3, 1, 1) = 40.03
        ColForces(0, 3, 1, 2) = 2.97
        ColForces(0, 3, 1, 3) = 2.1
        ColForces(0, 3, 1, 4) = 0
        ColForces(0, 3, 1, 5) = -0.96
        ColForces(0, 3, 1, 6) = 8
        ColForces(0, 3, 1, 7) = 1
        ' Header labels. Txt is reused for every data row below, and each row overwrites all eight
        ' entries.
        Dim Txt(7) As String
        Txt(0) = "LCase"
        Txt(1) = "JID"
        Txt(2) = "Fx"
        Txt(3) = "Fy"
        Txt(4) = "Fz"
        Txt(5) = "Mx"
        Txt(6) = "My"
        Txt(7) = "Mz"
        WriteHtmlTitleTableRow("Forces Column MID: 1001", True, Txt)
        For i As Integer = 0 To LID Step 1
            For j As Integer = 0 To JID Step 1
                ' Case and joint numbers are Doubles converted to text, so 5 prints as 5. The six
                ' components are rounded to two places and then formatted with grouping: -73.51
                ' stays -73.51 and 1234.5 becomes 1,234.50.
                Txt(0) = ColForces(0, i, j, 6)
                Txt(1) = ColForces(0, i, j, 7)
                Txt(2) = Format(Math.Round(ColForces(0, i, j, 0), 2), "##,##0.00")
                Txt(3) = Format(Math.Round(ColForces(0, i, j, 1), 2), "##,##0.00")
                Txt(4) = Format(Math.Round(ColForces(0, i, j, 2), 2), "##,##0.00")
                Txt(5) = Format(Math.Round(ColForces(0, i, j, 3), 2), "##,##0.00")
                Txt(6) = Format(Math.Round(ColForces(0, i, j, 4), 2), "##,##0.00")
                Txt(7) = Format(Math.Round(ColForces(0, i, j, 5), 2), "##,##0.00")
                WriteHtmlTitleTableRow("", True, Txt)
            Next
        Next
        WriteLine("</TABLE>")
    End Sub

    ''' <summary>
    ''' Writes a force-table header and rows built from a local 3-by-6 array, then closes the table.
    ''' </summary>
    Public Shared Sub ForceTableHTML()
        Dim Txt(7) As String
        Txt(0) = "LCase"
        Txt(1) = "JID"
        Txt(2) = "Fx"
        Txt(3) = "Fy"
        Txt(4) = "Fz"
        Txt(5) = "Mx"
        Txt(6) = "My"
        Txt(7) = "Mz"
        WriteHtmlTitleTableRow("Severe Forces MID: 1001", True, Txt)
        Dim ColForces(2, 5) As Double
        For i As Integer = 0 To 2 Step 1
            For j As Integer = 0 To 5 Step 1
                Txt(0) = ColForces(0, i)
                Txt(1) = ColForces(1, i)
                Txt(2) = Format(ColForces(2, i), "##,##0.00")
                WriteHtmlTitleTableRow("", True, Txt)
            Next
        Next
        WriteLine("</TABLE>")
    End Sub


#End Region

#Region "EC2"

    ''' <summary>
    ''' Ranks the rows of oRCD.SevereColumnForces by a severity sum, either |FY| + |MZ| or |FY| +
    ''' |MX|. It writes the three highest-ranked rows into slots 0 to 2 of FoY, MoX and MoZ, so each
    ''' array needs at least three elements. FoX and FoZ are updated in place against their incoming
    ''' values, so the caller's starting values act as a floor.
    ''' </summary>
    Public Shared Sub SevereForces(ByRef oRCD As RCDesignProperties, ByRef FoY() As Double, ByRef MoX() As Double, ByRef MoZ() As Double, ByRef FoX As Double, ByRef FoZ As Double)

        Dim SeverestCase As Integer = 0
        Dim SeverestCase2 As Integer = 0
        Dim SeverestCase3 As Integer = 0
        Dim SeveresCase As MyTables.ColumnsRow

        ' Running maximum of the severity sum. Because it starts at 0, a row is taken only when
        ' its sum is positive. Because the test is strict, ties keep the earlier row.
        Dim MaxMoY As Double = 0

        Dim NormalStress As Double = 0
        Dim NormalStress2 As Double = 0

        '1. Find MaxMoY
        For Each row As MyTables.ColumnsRow In oRCD.SevereColumnForces
            ' Both sums are tried for each row, and the second test compares against the maximum
            ' the first may have just raised. Example: sums of 120, 110 and 100 for IDs 1, 2 and 3
            ' give SeverestCase 1.
            If ((Math.Abs(row.FY) + Math.Abs(row.MZ)) > (MaxMoY)) Then
                MaxMoY = Math.Abs(row.FY) + Math.Abs(row.MZ)
                SeverestCase = row.ID
            End If
            If ((Math.Abs(row.FY) + Math.Abs(row.MX)) > (MaxMoY)) Then
                MaxMoY = Math.Abs(row.FY) + Math.Abs(row.MX)
                SeverestCase = row.ID
            End If
            'Get the Severest Axial Stress and Moments
            If (row.MID = oRCD.MemberID) Then
                If (FoX < (Math.Abs(row.FX))) Then FoX = Math.Abs(row.FX)
                If (FoZ < (Math.Abs(row.FZ))) Then FoZ = Math.Abs(row.FZ)
            End If
        Next

        '2 . Find second severest case
        For Each row As MyTables.ColumnsRow In oRCD.SevereColumnForces
            ' Second pass: finds the largest sum not above MaxMoY among rows other than
            ' SeverestCase. Because the test is >=, a later row with an equal sum replaces an
            ' earlier one. With the example sums this picks ID 2 at 110.
            If (((Math.Abs(row.FY) + Math.Abs(row.MZ)) >= (NormalStress) And ((Math.Abs(row.FY) + Math.Abs(row.MZ)) <= (MaxMoY))) And ((SeverestCase) <> (row.ID))) Then
                NormalStress = Math.Abs(row.FY) + Math.Abs(row.MZ)
                SeverestCase2 = row.ID
            End If
            If (((Math.Abs(row.FY) + Math.Abs(row.MX)) >= (NormalStress) And ((Math.Abs(row.FY) + Math.Abs(row.MZ)) <= (MaxMoY))) And ((SeverestCase) <> (row.ID))) Then
                NormalStress = Math.Abs(row.FY) + Math.Abs(row.MX)
                SeverestCase2 = row.ID
            End If
        Next

        '3. find the third case for the sake of abaci
        For Each row As MyTables.ColumnsRow In oRCD.SevereColumnForces
            ' Third pass repeats the search below the second value, excluding both earlier IDs;
            ' with the example sums it picks ID 3 at 100. If a pass matches no row, its case ID
            ' stays 0.
            If (((Math.Abs(row.FY) + Math.Abs(row.MZ)) >= (NormalStress2) And ((Math.Abs(row.FY) + Math.Abs(row.MZ)) <= (NormalStress))) And ((SeverestCase) <> (row.ID))) And ((SeverestCase2) <> (row.ID)) Then
                NormalStress2 = Math.Abs(row.FY) + Math.Abs(row.MZ)
                SeverestCase3 = row.ID
            End If
            If (((Math.Abs(row.FY) + Math.Abs(row.MX)) >= (NormalStress2) And ((Math.Abs(row.FY) + Math.Abs(row.MZ)) <= (NormalStress))) And ((SeverestCase) <> (row.ID))) And ((SeverestCase2) <> (row.ID)) Then
                NormalStress2 = Math.Abs(row.FY) + Math.Abs(row.MX)
                SeverestCase3 = row.ID
            End If
        Next
        'again need to take out the kNm to kN for the axial Forces.. while for the Y portion it stays the same..

        FoX = FoX * 1000
        ' Both transverse maxima end up multiplied by 1000, so 12.5 becomes 12500.
        FoZ = FoZ * 1000

        Dim i As Integer = 0

        ' Each chosen ID is looked up again in the same table and its absolute values are scaled,
        ' forces by 1000 and moments by 1,000,000. So FY 73.51 gives 73510 and MZ 4.47 gives
        ' 4470000.
        SeveresCase = oRCD.SevereColumnForces.FindByID(SeverestCase)
        FoY(i) = Math.Abs(SeveresCase.FY) * 1000
        MoZ(i) = Math.Abs(SeveresCase.MZ) * 1000000
        MoX(i) = Math.Abs(SeveresCase.MX) * 1000000


        '2nd Severest Case
        SeveresCase = oRCD.SevereColumnForces.FindByID(SeverestCase2)
        FoY(i + 1) = Math.Abs(SeveresCase.FY) * 1000
        MoZ(i + 1) = Math.Abs(SeveresCase.MZ) * 1000000
        MoX(i + 1) = Math.Abs(SeveresCase.MX) * 1000000

        '3rd Severest Case 
        SeveresCase = oRCD.SevereColumnForces.FindByID(SeverestCase3)
        FoY(i + 2) = Math.Abs(SeveresCase.FY) * 1000
        MoZ(i + 2) = Math.Abs(SeveresCase.MZ) * 1000000
        MoX(i + 2) = Math.Abs(SeveresCase.MX) * 1000000

    End Sub

    ''' <summary>
    ''' Writes the HTML head with inline styles for body text and table cells, then fName as a bold
    ''' blue title, then an opening TABLE tag. The TABLE, BODY and HTML elements are left open for
    ''' later writes.
    ''' </summary>
    Public Shared Sub TableFormat(ByVal fName As String)
        HTMLWriteLine("<HTML>")
        HTMLWriteLine("<HEAD>")
        HTMLWriteLine("<style type=\'text/css\'>")
        HTMLWriteLine("body {border: 0px; border-top: 0px; font-family: Verdana; font-size: 8pt; color: Black; text-align: justify; }")
        HTMLWriteLine("td {border-color:#eeeeee; border-width:1px; border-style:solid; padding: 3px 3px 3px 3px; }")
        HTMLWriteLine("</style>")
        HTMLWriteLine("</HEAD>")
        HTMLWriteLine("<BODY>")
        HTMLWriteLine("<SPAN style='font-weight:bold; color: blue;'>" & fName & "</SPAN>")
        HTMLWriteLine("<TABLE border='1' cellpadding='0' cellspacing='0' >")
    End Sub

    ''' <summary>
    ''' Returns a fixed framing-beam width B, depth D and percentage p for a joint and direction. It
    ''' writes the joint and direction labels into Text(0) and Text(1), so Text needs at least two
    ''' elements. Joint A, Front gives 230, 400 and 1.3 with labels A and FRONT. A joint other than
    ''' A or B leaves every output unchanged.
    ''' </summary>
    Public Shared Sub FramingBeamData(ByVal Jt As Joint, ByVal Dir As Direction, ByRef B As Length, ByRef D As Length, ByRef p As Percentage, ByRef Text() As String)
        Select Case Jt
            Case Joint.A
                Select Case Dir
                    Case Direction.Left
                        'Get the Framing Beam Width and Depth
                        B.Value = 230 : D.Value = 350 : p.Value = 1.2 : Text(0) = "A" : Text(1) = "LEFT"
                    Case Direction.Right
                        'Get the Framing Beam Width and Depth
                        B.Value = 230 : D.Value = 300 : p.Value = 1.15 : Text(0) = "A" : Text(1) = "RIGHT"
                    Case Direction.Front
                        'Get the Framing Beam Width and Depth
                        B.Value = 230 : D.Value = 400 : p.Value = 1.3 : Text(0) = "A" : Text(1) = "FRONT"
                    Case Direction.Back
                        B.Value = 230 : D.Value = 300 : p.Value = 1.15 : Text(0) = "A" : Text(1) = "BACK"
                End Select
            Case Joint.B
                Select Case Dir
                    Case Direction.Left
                        'Get the Framing Beam Width and Depth
                        B.Value = 230 : D.Value = 300 : p.Value = 1.25 : Text(0) = "B" : Text(1) = "LEFT"
                    Case Direction.Right
                        'Get the Framing Beam Width and Depth
                        B.Value = 230 : D.Value = 300 : p.Value = 1.35 : Text(0) = "B" : Text(1) = "RIGHT"
                    Case Direction.Front
                        B.Value = 230 : D.Value = 300 : p.Value = 1.15 : Text(0) = "B" : Text(1) = "FRONT"
                    Case Direction.Back
                        'Get the Framing Beam Width and Depth
                        B.Value = 230 : D.Value = 300 : p.Value = 1.15 : Text(0) = "B" : Text(1) = "BACK"
                End Select
        End Select
    End Sub


    ''' <summary>
    ''' Surrounds a coloured header row with two rows of asterisks above and two below, making a
    ''' visible section break among the report's six-column rows.
    ''' </summary>
    Public Shared Sub ReportBreak(ByVal header As String, ByVal color As String)
        WriteHtmlRow("***********************", "*****************************", "*******", "*******", "******", "***************")
        WriteHtmlRow("***********************", "*****************************", "*******", "*******", "******", "***************")
        WriteHtmlHeader1Row(header, color)
        WriteHtmlRow("***********************", "*****************************", "*******", "*******", "******", "***************")
        WriteHtmlRow("***********************", "*****************************", "*******", "*******", "******", "***************")
    End Sub

#End Region

#Region "IS code"

    '''' <summary>
    '''' Determining the Development Length
    '''' </summary>
    Public Shared Function DevelopmentLength(ByVal fs As Stress, ByVal barDia As Length, ByVal fck As Stress, ByVal IsCompressionBar As Boolean, ByVal IsDeformedSteel As Boolean, _
                                    ByVal InSys As GARDENIA.UnitSystems.UnitSystem, ByVal Outsys As GARDENIA.UnitSystems.UnitSystem, ByVal WriteToFile As Boolean) As Length
        Dim taubd As Stress = TaBeeDee(fck, False, IsDeformedSteel, IsCompressionBar, InSys, Outsys)
        Dim Ld As New Length
        ' Ld = barDia × fs / (4 × taubd), rounded to a whole number. Example: barDia 12, fs 360
        ' and taubd 1.6 give 4320 / 6.4 = 675.
        Ld.Value = Math.Round((barDia.Value * fs.Value) / (4 * taubd.Value), 0)

        If (WriteToFile = True) Then
            ' The report row shows the formula with the same values substituted, so the printed
            ' working matches the result returned.
            WriteHtmlRow("Ld", "=" & barDia.Value.ToString & "*" & fs.Value.ToString & "/ (4 *" & taubd.Value.ToString & ")", "Ld", Ld.Value.ToString, "mm", "Table 65 SP 16")
        End If

        Return Ld
    End Function

    ''' <summary>
    ''' Runs its checks in a fixed order: axial stress, steel grade, concrete grade, least column
    ''' size, section proportion, then slenderness. Results are only reported, not returned. fc is
    ''' given the computed axial stress.
    ''' </summary>
    Public Shared Sub DuctileChecksColumns(ByRef ORCD As RCDesignProperties, ByVal L As Length, ByVal Dx As Length, ByVal Dz As Length, ByVal Dal As Length, ByVal Dbl As Length, _
                                           ByVal FoYmin As Double, ByVal fck As Stress, ByVal fc As Stress, ByVal fy As Stress, ByVal elong As Percentage, ByVal NrOfFloors As Integer, ByVal WriteToFile As Boolean)
        Dim bTemp As Boolean = WriteToFile

        If (bTemp = True) Then ReportBreak("DUCTILE DETAILING CHECKS", "blue")

        Dim PassFail As Boolean
        Dim Msg As String = Nothing

        ' Average axial stress over the gross section, FoYmin / (Dx × Dz). Example: 360000 / 300 /
        ' 400 = 3.
        fc.Value = FoYmin / Dx.Value / Dz.Value

        PassFail = sqBeamMaxAxialStressCheck(fc, fck)

        ' In this single-line form the Else belongs to the inner If. With WriteToFile True, a
        ' failed check writes the column row and a pass writes the beam row. With WriteToFile
        ' False, nothing is written.
        If (WriteToFile = True) Then If (PassFail = False) Then WriteHtmlRow("Axial Stress > 0.1 fck", CStr(fc.Value) & ">" & CStr(0.1 * fck.Value), "", "fc.value", "", " Acts as column 7.1.1 IS 13920") _
        Else WriteHtmlRow("Axial Stress < 0.1 fck", "= " & fc.Value, "", "", "", "Acts as beam 7.1.1 IS 13920")

        PassFail = sqMaxfy(fy, elong)

        If (WriteToFile = True) Then
            If (PassFail = False) Then
                WriteHtmlRow("Steel grade FAILS", "Since elongation = " & elong.Value & " <= 14.5%", "", "", "", GetCodeRef(ORCD, Msg, "fy"))
            Else
                WriteHtmlRow("Steel grade PASS", "", "", "", "", GetCodeRef(ORCD, Msg, "fy"))
            End If
        End If

        PassFail = sqMinfck(fck, NrOfFloors)

        If (WriteToFile = True) Then
            If (PassFail = False) Then
                WriteHtmlRow("Concrete grade FAIL", "Since more than = " & NrOfFloors, "", "", "", "Since fck < 20 N/mm^2 5.2 IS 13920")

            Else
                WriteHtmlRow("Concrete grade PASS", "", "", "", "", GetCodeRef(ORCD, Msg, "fck") & "(from MaterialSpecs)")
            End If
        End If

        Dim ColDimm As New Length
        ' Takes the smaller of the two section dimensions via IIf; when Dx equals Dz, Dz is used.
        ColDimm = IIf((Dx.Value < Dz.Value), Dx, Dz)
        PassFail = sqColsMinDim(L, ColDimm)

        If (WriteToFile = True) Then
            If (PassFail = False) Then
                WriteHtmlRow("Min Column Dimension FAILS", "Since < than = " & 300 & "mm", "", ColDimm.Value, "mm", GetCodeRef(ORCD, Msg, "Least Dim") & "(from DDColumns)")
            Else
                WriteHtmlRow("Min Column Dimension PASS", "", "", ColDimm.Value, "mm", GetCodeRef(ORCD, Msg, "Least Dim") & "(from DDColumns)")
            End If
        End If

        If WriteToFile = True Then
            ' The proportion check runs only when writing is on, because its result feeds only the
            ' report row.
            Dim MinDim As Length = IIf((Dx.Value < Dz.Value), Dx, Dz)
            Dim MaxDim As Length = IIf((Dx.Value > Dz.Value), Dx, Dz)
            Dim DimMsg As String = sqColShortCSDim(MinDim, MaxDim)
            WriteHtmlRow("Short CS dim/normal dim", "", "", DimMsg, "", DimMsg & GetCodeRef(ORCD, Msg, "Max/Min DimLmt") & "(from DDColumns)")
        End If


        Dim len As New Length
        ' Reduces L by half the sum of Dal and Dbl. Example: L 3000, Dal 450 and Dbl 350 give 3000
        ' - 400 = 2600.
        len.Value = L.Value - (Dal.Value + Dbl.Value) / 2
        Dim Lef As Length = GetLEffectiveLength(len, RCDesign.Support.Fixed, RCDesign.Support.Fixed)

        ' Slenderness is the effective length over the smaller dimension. Example: Lef 1690 over
        ' 230 gives about 7.35, which is short. Lef 3000 over 230 gives about 13.04, which is
        ' long.
        Dim Lrat As Double = Lef.Value / (IIf((Dx.Value < Dz.Value), Dx.Value, Dz.Value))
        If WriteToFile = True Then
            WriteHtmlRow("Effective Length", "Consider both ends fixed", "Leff", CStr(Lef.Value), "mm", "Table 28 IS 456-2000")
            WriteHtmlRow("L/D ratio", "lex/D Or ley/b", "le/d", CStr(Lrat), "", "Table 28 IS 456-2000")
        End If

        Dim IsShortColumn As Boolean
        ' The limit of 12 is strict, so a ratio of exactly 12 is reported as a long column.
        If (Lrat < 12) Then
            IsShortColumn = True
            If WriteToFile = True Then
                WriteHtmlRow("Short Column", "Le/D < 12", "", CStr(IsShortColumn), "", "Design as Short Column")
            End If
        Else
            IsShortColumn = False
            If WriteToFile = True Then
                WriteHtmlRow("Short Column", "Le/D < 12", "", CStr(IsShortColumn), "", "Design as Long Column")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Assigns fixed design constants through ByRef parameters, mostly converted from their base
    ''' units into outSys by the Convert helpers. Dx and Dz are the only inputs that feed a derived
    ''' value.
    ''' </summary>
    Public Shared Sub ParameterAssignments(ByVal Dx As Length, ByVal Dz As Length, ByRef gc As Double, ByRef gs As Double, ByRef gl As Double, ByRef minSp As Length, ByRef maxSp As Length, ByRef dc As Length, ByRef bDia As Length, ByRef elong As Percentage, ByRef fck As Stress, ByRef fy As Stress, ByRef Ec As Stress, ByRef Es As Stress, ByRef AsMin As Area, ByRef Ast As Area, ByRef ptMin As Percentage, ByRef ptMax As Percentage, ByRef wc As Weight, ByRef ws As Weight, ByRef fys As Stress, ByRef s_bar As Length, ByRef Sv As Length, ByRef minSv As Length, _
                                          ByRef bf As Length, ByRef LimitL As Length, ByRef CreepCoeft As Double, ByRef WcrLimit As Length, ByVal inSys As UnitSystem, ByVal outSys As UnitSystem)

        ' fck is set and converted first because Ec below is computed from its converted value.
        fck.Value = 20 : fck.UnitForce = ForceUnits.N : fck.UnitLength = LengthUnits.mm : fck = ConvertStress(fck.Value, ForceUnits.N, LengthUnits.mm, ForceUnits.N, LengthUnits.mm, inSys, outSys) 'constant for this program
        fy.Value = 415 : fy = ConvertStress(fy.Value, ForceUnits.N, LengthUnits.mm, ForceUnits.N, LengthUnits.mm, inSys, outSys) 'constant for this program
        ' Ec = 5000 × √fck. With fck 20 and a conversion that leaves it unchanged, this is about
        ' 22360.7.
        Ec.Value = 5000 * Math.Sqrt(fck.Value) : Ec = ConvertStress(Ec.Value, ForceUnits.N, LengthUnits.mm, ForceUnits.N, LengthUnits.mm, inSys, outSys)
        ' Es starts as 200 in kN per mm and is converted to N per mm, whereas the other stresses
        ' start in N per mm.
        Es.Value = 200 : Es.UnitForce = ForceUnits.kN : Es.UnitLength = LengthUnits.mm : Es = ConvertStress(Es.Value, Es.UnitForce, Es.UnitLength, ForceUnits.N, LengthUnits.mm, inSys, outSys)

        gs = 1.15
        gc = 1.5
        gl = 1.5

        dc.Value = 40
        minSp.Value = 20
        maxSp.Value = 300

        elong.Value = 15
        bDia.Value = 12

        'Concrete and steel volume weights
        wc.Value = 25 : wc = ConvertWeight(wc.Value, ForceUnits.kN, LengthUnits.m, ForceUnits.kN, LengthUnits.m, inSys, outSys)
        ws.Value = 78.5 : ws = ConvertWeight(ws.Value, ForceUnits.kN, LengthUnits.m, ForceUnits.kN, LengthUnits.m, inSys, outSys)

        ' Reinforcement percentage bounds 0.8 and 4, passed through ConvertPercentage with the
        ' same unit on both sides.
        ptMin.Value = 0.8
        ptMin = ConvertPercentage(ptMin.Value, NumberUnits.uni, NumberUnits.uni)

        ptMax.Value = 4
        ptMax = ConvertPercentage(ptMax.Value, NumberUnits.uni, NumberUnits.uni)

        ' Steel areas come from a percentage of the gross section. With Dx 300 and Dz 400, AsMin =
        ' 0.8 × 120000 / 100 = 960 and Ast = 4 × 120000 / 100 = 4800 before conversion.
        AsMin.Value = (ptMin.Value * Dx.Value * Dz.Value) / 100 : AsMin = ConvertArea(AsMin.Value, LengthUnits.mm, LengthUnits.mm, inSys, outSys)

        Ast.Value = (ptMax.Value * Dx.Value * Dz.Value) / 100 : Ast = ConvertArea(Ast.Value, LengthUnits.mm, LengthUnits.mm, inSys, outSys)

        fys.Value = 250 : fys = ConvertStress(fys.Value, ForceUnits.N, LengthUnits.mm, ForceUnits.N, LengthUnits.mm, inSys, outSys)
        s_bar.Value = 8 : s_bar = ConvertLength(s_bar.Value, LengthUnits.mm, LengthUnits.mm, inSys, outSys)
        Sv.Value = 450 : Sv = ConvertLength(Sv.Value, LengthUnits.mm, LengthUnits.mm, inSys, outSys)
        minSv.Value = 50 : minSv = ConvertLength(minSv.Value, LengthUnits.mm, LengthUnits.mm, inSys, outSys)
        CreepCoeft = 1.6
        ' LimitL is given metres directly and is not converted, unlike the lengths around it.
        LimitL.Value = 10 : LimitL.Unit = LengthUnits.m
        bf.Value = 0

        'max allowable crack width in mm: WcrLimit-->LimitCrackW
        WcrLimit.Value = 0.3 : WcrLimit = ConvertLength(WcrLimit.Value, LengthUnits.mm, LengthUnits.mm, inSys, outSys)
    End Sub

#End Region

End Class
