' Computes wind pressures on a rectangular building at a series of heights and writes every input,
' intermediate factor and result as rows of an HTML report. WindLoadCalculation sets fixed inputs,
' derives areas, terrain categories and developed heights, gets pressure coefficients, then calls
' GetFactors once for the height-independent factors. For each height it calls DesignWindPressure,
' which calls DesignWindSpeed, which calls TerrainFactor, so each pressure row in the report
' follows its own speed and terrain-factor rows. Every helper that writes rows runs between the
' report being opened at the start and closed at the end.
Imports System.Math
Imports AEC.UnitSystems
Partial Public Class RCDesign
    ''' <summary>
    ''' Drives the whole calculation with fixed inputs; Length, Velocity and Stress are set field by
    ''' field on locals declared without New, which works only because they are value types.
    ''' </summary>
    Public Shared Function WindLoadCalculation()
        Dim L As Length
        Dim B As Length
        Dim H As Length
        ' Indices 0-3 of fetchIn and devHt follow the side order of TerrainCategory: long side 1,
        ' long side 2, short side 1, short side 2.
        Dim fetchIn(3) As Length
        Dim devHt(3) As Length
        Dim log1Text As String = "Wind Pressure Calculations"
        Dim log1TitleText As String = "Wind Pressure Calculations"

        Dim Area As Double
        Dim Area2 As Double
        Dim cpe(,) As Double
        Dim cpi(1) As Double
        Dim topAngTheta As String
        Dim Cpn(3) As Double
        Dim terrainCat As Integer
        Dim terrainCatX As Integer
        'input
        Dim WindZone As Integer 'Indicates wind speed in m/sec
        Dim StructureNature As Integer 'i.e Imp or Normal
        Dim ClassOfStrcuture As Integer 'imp or unimp temporary
        ' Heights in metres at which pressure is evaluated; H_Stress and JK_Stress are sized from
        ' its upper bound, so the three arrays must stay the same length.
        Dim windLoadInputData As Double()
        Dim devHtFromFetch As Length
        Dim Vb As Velocity
        Dim H_Stress() As Stress
        ' Row 0 holds pressure with the first net coefficient of a side, row 1 with the second; it
        ' is reused and overwritten by the short-side loop.
        Dim JK_Stress(,) As Stress
        Dim k1 As Double
        Dim k3 As Double
        Dim k4 As Double
        Dim kd As Double
        Dim NoOfColLongSide As Double
        'no of column in Long Side
        Dim NoOfColShortSide As Double
        Dim AreaAvgLongSide As Double
        Dim AreaAvgShortSide As Double
        Dim AreaAvgRoof As Double
        Dim ksum As Boolean
        Dim isCircular As Integer
        Dim isTopoEffect As Boolean
        Dim isCyclone As Boolean
        Dim multiTerrinApplicable As Boolean
        ' The report must be created and opened before any WriteHtml call; CloseHTMLFile at the
        ' end finishes it.
        CreateHTML(log1Text, "D:\")
        OpenHTML(log1Text, "D:\")
        WriteHtmlTitleRow(log1TitleText, True)

        L.value = 18
        B.value = 12
        H.value = 51

        ' Fifteen heights from 9 m to 51 m in 3 m steps; the last equals the building height H.
        ReDim windLoadInputData(14)
        ReDim H_Stress(UBound(windLoadInputData))
        ReDim JK_Stress(1, UBound(windLoadInputData))
        windLoadInputData(0) = 9
        windLoadInputData(1) = 12
        windLoadInputData(2) = 15
        windLoadInputData(3) = 18
        windLoadInputData(4) = 21
        windLoadInputData(5) = 24
        windLoadInputData(6) = 27
        windLoadInputData(7) = 30
        windLoadInputData(8) = 33
        windLoadInputData(9) = 36
        windLoadInputData(10) = 39
        windLoadInputData(11) = 42
        windLoadInputData(12) = 45
        windLoadInputData(13) = 48
        windLoadInputData(14) = 51

        HTMLHeader1Row("Building input data")
        WriteHtmlRow("Building Length", "Input", "L", L.value, "m", "")
        WriteHtmlRow("Building Breadth", "Input", "B", B.value, "m", "")

        WriteHtmlRow("Building Height", "Input", "H", H.value, "m", "")

        Dim roofArea As Double
        Dim longArea As Double
        Dim shortArea As Double
        ' With L=18, B=12, H=51: short side 12*51=612, long side 18*51=918, roof 18*12=216 m^2.
        shortArea = B.value * H.value
        longArea = L.value * H.value
        roofArea = L.value * B.value

        WriteHtmlRow("Short side area", "=" & B.value & "*" & H.value, "", shortArea, "m^2", "")

        WriteHtmlRow("Long side area", "=" & L.value & "*" & H.value, "", longArea, "m^2", "")

        WriteHtmlRow("Roof Area", "=" & L.value & "*" & B.value, "", roofArea, "m^2", "")

        Area = 225
        ' Total wall area 2*(18+12)*51 = 3060 m^2, later compared with the openings area Area when
        ' the internal coefficient is found.
        Area2 = 2 * (L.value + B.value) * H.value
        WriteHtmlRow("All openings gross area", "", "", Area, "m^2", "")
        WriteHtmlRow("All wall area", "=2 * (" & L.value & "+" & B.value & ") * " & H.value, "", Area2, "m^2", "")

        isCircular = 0
        isCyclone = False
        isTopoEffect = False
        multiTerrinApplicable = True
        ksum = True

        ' The tributary areas are column spacing times full height: long 6*51=306, short 4*51=204;
        ' the roof reuses the long-side figure, 306.
        If ksum Then
            NoOfColLongSide = 6
            NoOfColShortSide = 4
            AreaAvgLongSide = NoOfColLongSide * H.value
            AreaAvgShortSide = NoOfColShortSide * H.value
            AreaAvgRoof = NoOfColLongSide * H.value
            WriteHtmlRow("Ave Column Spacing Long side", "Input", "", NoOfColLongSide, "m", "")
            WriteHtmlRow("Ave Column Spacing Short side", "Input", "", NoOfColShortSide, "m", "")
            WriteHtmlRow("Tributory area Long side", "=" & NoOfColLongSide & "*" & H.value, "", AreaAvgLongSide, "m^2", "")
            WriteHtmlRow("Tributory area Short side", "=" & NoOfColShortSide & "*" & H.value, "", AreaAvgShortSide, "m^2", "")
            WriteHtmlRow("Tributory area Roof", "=" & NoOfColLongSide & "*" & H.value, "", AreaAvgRoof, "m^2", "")
        End If

        ' Zone 4 gives Vb = 47 m/s in BasicWindSpeed, and class 1 gives k1 = 1 in RiskCoefficient.
        WindZone = 4
        ClassOfStrcuture = 1
        WriteHtmlRow("Wind Zone", "Input", "", WindZone, "", "")
        WriteHtmlRow("Topographical Effect", "Input", "", isTopoEffect, "", "")


        Dim TerrainCategory() As Integer
        ' ReDim Preserve on an unallocated array simply creates it with four slots for the primary
        ' categories.
        ReDim Preserve TerrainCategory(3)
        TerrainCategory(0) = 3
        TerrainCategory(1) = 4
        TerrainCategory(2) = 4
        TerrainCategory(3) = 4

        WriteHtmlHeader1Row("Primary Exposure", "blue")
        WriteHtmlRow("Terrain Category Long side 1", "Input", "", TerrainCategory(0), "", "5.3.2.2 Table 2 of IS 875(3)")  ' by choice
        WriteHtmlRow("Terrain Category Long side 2", "Input", "", TerrainCategory(1), "", "")
        WriteHtmlRow("Terrain Category short side 1", "Input", "", TerrainCategory(2), "", "")
        WriteHtmlRow("Terrain Category short side 2", "Input", "", TerrainCategory(3), "", "")
        WriteHtmlRow("Is building circular?", "Input", "", isCircular, "", "6.1.1 IS 875(3) ")
        WriteHtmlRow("Is cyclone affected?", "Input", "", isCyclone, "", "5.3.4 IS 875(3)")
        StructureNature = 3
        WriteHtmlRow("Structure Nature", "Input", "", StructureNature, "", "5.3.4 IS 875(3)")
        WriteHtmlRow("Multi Terrain Applicable", "Input", "", multiTerrinApplicable, "", "5.3.2.4 Table 3 & Appendix B IS 875(3)")
        If multiTerrinApplicable Then

            WriteHtmlHeader1Row("Secondary Exposure", "blue")
            ' Preserve keeps the four primary categories in slots 0-3 and adds the secondary ones
            ' in slots 4-7, same side order, so slot i+4 pairs with slot i.
            ReDim Preserve TerrainCategory(7)
            TerrainCategory(4) = 1  'Appendix-B of IS 875(3)_TERRAIN CATEGORIES: SHELTERING EFFECT FACTOR TABLE
            TerrainCategory(5) = 4
            TerrainCategory(6) = 4
            TerrainCategory(7) = 4


            WriteHtmlRow("Terrain Category Long side 1", "Input", "", TerrainCategory(4), "", "5.3.2.4 Table 3 of IS 875(3)")
            WriteHtmlRow("Terrain Category Long side 2", "Input", "", TerrainCategory(5), "", "")
            WriteHtmlRow("Terrain Category short side 1", "Input", "", TerrainCategory(6), "", "")
            WriteHtmlRow("Terrain Category short side 2", "Input", "", TerrainCategory(7), "", "")


            ' A side gets a real developed height only when its secondary category differs from
            ' its primary one; here only side 0 (3 versus 1) does.
            For i = 0 To 3
                If TerrainCategory(i + 4) <> TerrainCategory(i) Then
                    fetchIn(i).Unit = LengthUnits.m
                    fetchIn(i).value = 200
                    WriteHtmlRow("Fetch", "Input", "", fetchIn(i).value, fetchIn(i).Unit, "1 for m")
                    ' The fetch is replaced by the converted Length, so the following lookup
                    ' receives it in km, the unit the fetch tables in getDevlopedHeightFromFetch
                    ' are keyed on.
                    fetchIn(i) = ConvertLength(fetchIn(i).value, fetchIn(i).Unit, LengthUnits.km)
                    WriteHtmlRow("Fetch", "Input", "", fetchIn(i).value, fetchIn(i).Unit, "7 for Km")
                    ' The developed height is looked up with the primary category of that side,
                    ' not the secondary one.
                    devHt(i) = getDevlopedHeightFromFetch(fetchIn(i), TerrainCategory(i))
                    WriteHtmlRow("Development Height", "for primary exposure", "", devHt(i).value, "m", "Table 3 of IS 875(3)")
                Else
                    ' 1000 m is above every height in windLoadInputData (largest 51), so the
                    ' height test in the pressure loops always picks the primary category for this
                    ' side.
                    devHt(i).value = 1000
                End If
            Next i
            ' Only here does the side loop widen to include side 2; otherwise K runs over side 1
            ' alone.
            terrainCatX = 1
        End If
        WriteHtmlHeader1Row("Pressure Coefficients", "blue")
        ' Passes the wall area 3060 and openings area 225; topAngTheta is passed without being
        ' assigned.
        cpi(0) = InternalPressureCoefficient(Area2, Area, topAngTheta)
        ' The negated copy gives the opposite internal pressure, e.g. 0.2 and -0.2, so each side
        ' is checked with both signs.
        cpi(1) = -cpi(0)
        ' The result has two rows; columns 0-3 are read below, two per side.
        cpe = ExternalPressureCoefficient(0, L, B, H)


        ' For each column, the row-0 or row-1 external value with the larger magnitude is kept (a
        ' tie keeps row 0), then an internal value is added. E.g. cpe(0,0)=0.7, cpe(1,0)=-0.5,
        ' cpi(0)=0.2 gives Cpn(0)=0.9. IIf evaluates both branches, which is harmless here.
        Cpn(0) = IIf(Abs(cpe(0, 0)) >= Abs(cpe(1, 0)), cpe(0, 0), cpe(1, 0)) + cpi(0)
        ' Columns 1 and 3 take the negated internal coefficient, so each side pairs one net
        ' coefficient using +cpi with one using -cpi.
        Cpn(1) = IIf(Abs(cpe(0, 1)) >= Abs(cpe(1, 1)), cpe(0, 1), cpe(1, 1)) + cpi(1)
        Cpn(2) = IIf(Abs(cpe(0, 2)) >= Abs(cpe(1, 2)), cpe(0, 2), cpe(1, 2)) + cpi(0)
        Cpn(3) = IIf(Abs(cpe(0, 3)) >= Abs(cpe(1, 3)), cpe(0, 3), cpe(1, 3)) + cpi(1)

        ' GetFactors fills k2 in place with area-averaging factors: index 0 long side, 1 short
        ' side, 2 roof, matching TributoryAreas.
        Dim k2(2) As Double
        Dim TributoryAreas(2) As Double

        TributoryAreas(0) = AreaAvgLongSide
        TributoryAreas(1) = AreaAvgShortSide
        TributoryAreas(2) = AreaAvgRoof

        WriteHtmlHeader1Row("Wind pressure affecting coefficients", "blue")
        ' Called once, before the height loops, because Vb, k1, k3, k4, kd and k2 do not depend on
        ' height; all but k2 come back through ByRef parameters.
        GetFactors(ClassOfStrcuture, StructureNature, WindZone, (isCircular <> 0), isCyclone, TributoryAreas, Vb, k1, k3, k4, kd, k2, isTopoEffect)

        WriteHtmlHeader1Row("Design wind pressure diff Ht", "blue")
        ' K=0 is long side 1 and K=1 is long side 2, with primary category in slot K and secondary
        ' in slot K+4.
        For K = 0 To terrainCatX
            WriteHtmlHeader1Row("Long side " & (K + 1) & " of the structure ", "blue")
            For J = 0 To UBound(windLoadInputData)
                ' Below the side's developed height the primary category applies, at or above it
                ' the secondary one. For long side 1 the developed height comes from a 0.2 km
                ' fetch in category 3, so lower heights use category 3 and higher ones category 1.
                If multiTerrinApplicable And windLoadInputData(J) < devHt(K).value Then
                    terrainCat = TerrainCategory(K)
                Else
                    terrainCat = TerrainCategory(K + 4)
                End If
                ' The loop height is passed through the H parameter of DesignWindPressure, so
                ' terrain factors are taken at this height, not at the building height.
                devHtFromFetch.value = windLoadInputData(J)
                WriteHtmlRow("Elevation/Height", "Input", "H" & J, devHtFromFetch.value, "m", "")
                ' The long-side area-averaging factor k2(0) scales every long-side pressure.
                H_Stress(J) = DesignWindPressure(L, B, devHtFromFetch, Vb, terrainCat, k1, k3, k4, kd, k2(0))

                'calculate JK For Windward and Lee side
                JK_Stress(0, J).value = Cpn(0) * H_Stress(J).value
                ' The reported cladding pressure is the product with the larger magnitude; with
                ' equal magnitudes the strict comparison reports row 1.
                JK_Stress(1, J).value = Cpn(1) * H_Stress(J).value
                WriteHtmlRow("Pressure on Cladding", "=" & Cpn(1) & "*" & H_Stress(J).value, "Fwc", IIf(Abs(JK_Stress(0, J).value) > Abs(JK_Stress(1, J).value), JK_Stress(0, J).value, JK_Stress(1, J).value), "kN/m^2", "Cpnet*Pd")

            Next J
        Next K
        ' Short sides use slots K+2 for the primary category and developed height and K+6 for the
        ' secondary category, following the same side order.
        For K = 0 To terrainCatX
            WriteHtmlHeader1Row("Short side " & (K + 1) & " of the structure ", "blue")
            For J = 0 To UBound(windLoadInputData)
                If multiTerrinApplicable And windLoadInputData(J) < devHt(K + 2).value Then
                    terrainCat = TerrainCategory(K + 2)
                Else
                    terrainCat = TerrainCategory(K + 6)
                End If
                devHtFromFetch.value = windLoadInputData(J)
                WriteHtmlRow("Elevation/Height", "Input", "H" & J, devHtFromFetch.value, "m", "")
                ' Short-side pressures use the short-side area-averaging factor k2(1).
                H_Stress(J) = DesignWindPressure(L, B, devHtFromFetch, Vb, terrainCat, k1, k3, k4, kd, k2(1))

                'calculate JK For Windward and Lee side
                JK_Stress(0, J).value = Cpn(2) * H_Stress(J).value
                ' Cpn(2) and Cpn(3) are the short-side net coefficients, built with +cpi and -cpi
                ' respectively.
                JK_Stress(1, J).value = Cpn(3) * H_Stress(J).value
                WriteHtmlRow("Pressure on Cladding", "=" & Cpn(3) & "*" & H_Stress(J).value, "Fwc", IIf(Abs(JK_Stress(0, J).value) > Abs(JK_Stress(1, J).value), JK_Stress(0, J).value, JK_Stress(1, J).value), "kN/m^2", "Cpnet*Pd")

            Next J
        Next K
        ' Closes the table and document tags written by the earlier rows before the file is
        ' closed.
        WriteLine("</TABLE>")
        WriteLine("</BODY>")
        WriteLine("</HTML>")
        CloseHTMLFile()

    End Function

    ' ========================================================
    '       GET WIND FACTORS
    ' ========================================================
    Public Shared Sub GetFactors( _
            ByVal ClassOfStructure As Integer, ByVal StructureNature As Integer, _
            ByVal windZone As Integer, ByVal isCircular As Boolean, ByVal isCycloneAffected As Boolean, _
            ByVal TributoryAreas() As Double, _
            ByRef Vb As Velocity, ByRef k1 As Double, ByRef k3 As Double, ByRef k4 As Double, ByRef kd As Double, ByRef ka As Double(), ByVal isTopoEffect As Boolean)

        ' Vb has to be found first because RiskCoefficient chooses k1 by matching Vb.
        Vb = BasicWindSpeed(windZone)
        k1 = RiskCoefficient(ClassOfStructure, Vb)
        ' Without topography effect k3 is fixed at 1, but TopographyFactor is still called so its
        ' value appears in the report.
        If isTopoEffect = True Then
            k3 = TopographyFactor()
        Else
            k3 = 1
            WriteHtmlRow("Topography Factor", "Calculated", "k3", TopographyFactor(), "", "5.3.3.1 IS 875(3)")
        End If

        k4 = CyclonicImpFactor(StructureNature)
        kd = WindDirectionalityFactor(isCircular, isCycloneAffected)
        ' Fills exactly three factors, so TributoryAreas and ka must each have at least three
        ' elements; ka is changed in the caller's array.
        For i% = 0 To 2
            ka(i) = AreaAveragingFactor(TributoryAreas(i))
        Next

    End Sub


    ' -----------------------------------------------------------------------------------------------------
    '                                       GET DEVELOPMENT HEIGHT FROM FETCH
    ' -----------------------------------------------------------------------------------------------------

    Public Shared Function getDevlopedHeightFromFetch(ByVal fetch As Length, ByVal terrainCat As Integer) As Length
        'get development height from fetch   (development height in m)
        Dim lookup1(15) As Double
        ' HT TABLE
        lookup1(0) = 0.2
        ' Each table alternates a fetch in km (even index) with a developed height in m (odd
        ' index); the first pair is also the result for a fetch at or below the smallest entry.
        lookup1(1) = 12
        lookup1(2) = 0.5
        lookup1(3) = 20
        lookup1(4) = 1
        lookup1(5) = 25
        lookup1(6) = 2
        lookup1(7) = 35
        lookup1(8) = 5
        lookup1(9) = 60
        lookup1(10) = 10
        lookup1(11) = 80
        lookup1(12) = 20
        lookup1(13) = 120
        lookup1(14) = 50
        lookup1(15) = 180

        Dim lookup2(15) As Double
        lookup2(0) = 0.2
        lookup2(1) = 20
        lookup2(2) = 0.5
        lookup2(3) = 30
        lookup2(4) = 1
        lookup2(5) = 45
        lookup2(6) = 2
        lookup2(7) = 65
        lookup2(8) = 5
        lookup2(9) = 100
        lookup2(10) = 10
        lookup2(11) = 140
        lookup2(12) = 20
        lookup2(13) = 200
        lookup2(14) = 50
        lookup2(15) = 300

        Dim lookup3(15) As Double
        lookup3(0) = 0.2
        lookup3(1) = 35
        lookup3(2) = 0.5
        lookup3(3) = 55
        lookup3(4) = 1
        lookup3(5) = 80
        lookup3(6) = 2
        lookup3(7) = 110
        lookup3(8) = 5
        lookup3(9) = 170
        lookup3(10) = 10
        lookup3(11) = 250
        lookup3(12) = 20
        lookup3(13) = 350
        lookup3(14) = 50
        lookup3(15) = 400

        Dim lookup4(15) As Double
        lookup4(0) = 0.2
        lookup4(1) = 60
        lookup4(2) = 0.5
        lookup4(3) = 95
        lookup4(4) = 1
        lookup4(5) = 130
        lookup4(6) = 2
        lookup4(7) = 190
        lookup4(8) = 5
        lookup4(9) = 300
        lookup4(10) = 10
        lookup4(11) = 450
        lookup4(12) = 20
        lookup4(13) = 500
        lookup4(14) = 50
        lookup4(15) = 500

        ' A fetch not above 0.2 returns the first height without interpolation, e.g. 0.2 km in
        ' category 4 gives 60 m; any category other than 1-4 returns a Length whose value stays 0.
        Select Case terrainCat
            Case 1
                If fetch.value > lookup1(0) Then
                    getDevlopedHeightFromFetch.value = InterpolatedValue(lookup1, fetch.value)
                Else
                    getDevlopedHeightFromFetch.value = lookup1(1)
                End If

            Case 2
                If fetch.value > lookup2(0) Then
                    getDevlopedHeightFromFetch.value = InterpolatedValue(lookup2, fetch.value)
                Else
                    getDevlopedHeightFromFetch.value = lookup2(1)
                End If

            Case 3
                If fetch.value > lookup3(0) Then
                    getDevlopedHeightFromFetch.value = InterpolatedValue(lookup3, fetch.value)
                Else
                    getDevlopedHeightFromFetch.value = lookup3(1)
                End If
            Case 4
                If fetch.value > lookup4(0) Then
                    getDevlopedHeightFromFetch.value = InterpolatedValue(lookup4, fetch.value)
                Else
                    getDevlopedHeightFromFetch.value = lookup4(1)
                End If

        End Select

    End Function

    ' ========================================================
    '       CALCULATES DESIGN WIND PRESSURE AT ANY HEIGHT
    ' ========================================================
    Public Shared Function DesignWindPressure( _
        ByVal L As Length, ByVal B As Length, ByVal H As Length, ByVal Vb As Velocity, _
        ByVal terrainCategory As Integer, ByVal k1 As Double, ByVal k3 As Double, k4 As Double, ByVal kd As Double, ByVal ka As Double) As Stress
        ' Pressure chain: Vz from DesignWindSpeed, then Pz = 0.6*Vz^2 in N/m^2 converted to
        ' kN/m^2, then Pd = Pz*kd*ka.
        Dim Pd As Stress
        Dim Vz As Velocity
        Dim Pz As Stress
        'calculate Vz (design wind speed)
        Vz = DesignWindSpeed(Vb, L, H, terrainCategory, k1, k3, k4)

        ' calculate Pz (regular wind pressure)
        Pz.value = 0.6 * Vz.value ^ 2
        ' Example: Vz=40 gives 0.6*1600 = 960 N/m^2, which becomes 0.96 kN/m^2.
        Pz = ConvertStress(Pz.value, ForceUnits.N, LengthUnits.m, ForceUnits.kN, LengthUnits.m)


        ' Pz is rounded to two decimals before Pd is formed, and Pd is rounded again; Math.Round
        ' sends midpoint values to the even digit.
        Pz.value = Round(Pz.value, 2)
        WriteHtmlRow("Wind Pressure", "=0.6 *" & Vz.value & "^ 2", "Pz", Pz.value, "kN/m^2", "0.6 * Vz^2 >> 5.4 IS 875(3)")


        ' k3 and k4 factor is already considered in Vz (design wind speed)

        'calculate design wind pressure
        Pd.value = Round(Pz.value * kd * ka, 2)
        WriteHtmlRow("Design Wind Pressure", "=" & ka & "*" & kd & "*" & Pz.value, "Pd", Pd.value, "kN/m^2", "Pz * Ka*Kd ")

        'return the value
        Return Pd
    End Function
    ' =======================================================
    '       CALCULATES DESIGN WIND SPEED At MID HEIGHT
    ' =======================================================
    Public Shared Function DesignWindSpeed( _
        ByVal Vb As Velocity, ByVal L As Length, ByVal h As Length, ByVal TerrainCategory As Integer, ByVal k1 As Double, ByVal k3 As Double, ByVal k4 As Double) As Velocity
        ' k2 here is the height-dependent terrain factor, not the area-averaging array also named
        ' k2 in WindLoadCalculation.
        Dim k2 As Double 'factor for terrain, height and structure size (IS875 part III)
        Dim Vz As Velocity 'Design wind speed at any Height

        'calculate k2 factor
        k2 = TerrainFactor(L, h, TerrainCategory)
        'calculate Vz
        Vz.value = Round(Vb.value * k1 * k2 * k3 * k4, 2)
        Vz.LengthUnit = LengthUnits.m
        Vz.TimeUnit = TimeUnits.eSecond
        WriteHtmlRow("Design Wind Speed", "=" & Vb.value & "*" & k1 & "*" & k2 & "*" & k3 & "*" & k4, "Vz", Vz.value, Vz.LengthUnit & "/" & Vz.TimeUnit, "Vb.value * k1 * k2 * k3 * k4 >> 5.3 IS 875(3)")
        'RETURN THE VALUES
        Return Vz
    End Function

    ' ========================================================
    '       CALCULATES BASIC WIND SPEED
    ' ========================================================
    Public Shared Function BasicWindSpeed(ByVal windZone As Integer) As Velocity
        ' Units are set before the zone is checked, so a zone outside 1-6 returns a Velocity in
        ' m/s with value 0.
        Dim Vb As Velocity
        Vb.LengthUnit = LengthUnits.m
        Vb.TimeUnit = TimeUnits.eSecond
        Select Case windZone
            Case Is = 1
                Vb.value = 33 'Meters per Second
            Case Is = 2
                Vb.value = 39 'Meters per Second
            Case Is = 3
                Vb.value = 44 'Meters per Second
            Case Is = 4
                Vb.value = 47 'Meters per Second
            Case Is = 5
                Vb.value = 50 'Meters per Second
            Case Is = 6
                Vb.value = 55 'Meters per Second

        End Select
        Return Vb
    End Function
    ' ========================================================
    '       RISK COEFICIENT 5.3.2
    ' ========================================================

    Public Shared Function RiskCoefficient(ByVal ClassOfStrcuture As Integer, ByVal Vb As Velocity) As Double
        ' Class 1 gives k1=1 for any speed; classes 2-4 match Vb exactly against the six speeds
        ' BasicWindSpeed can assign, which is reliable only because those literals are stored
        ' unchanged. Any other speed or class leaves k1 at 0.
        Dim meanProbableLife As Double
        Dim k1 As Double
        Select Case ClassOfStrcuture
            Case Is = 1
                meanProbableLife = 50 'in years as per IS875(3) CODE
                k1 = 1
            Case Is = 2
                meanProbableLife = 5 'in years as per IS875(3) CODE
                If Vb.value = 33 Then k1 = 0.82
                If Vb.value = 39 Then k1 = 0.76
                If Vb.value = 44 Then k1 = 0.73
                If Vb.value = 47 Then k1 = 0.71
                If Vb.value = 50 Then k1 = 0.7
                If Vb.value = 55 Then k1 = 0.67

            Case Is = 3
                meanProbableLife = 25 'in years as per IS875(3) CODE
                If Vb.value = 33 Then k1 = 0.94
                If Vb.value = 39 Then k1 = 0.92
                If Vb.value = 44 Then k1 = 0.91
                If Vb.value = 47 Then k1 = 0.9
                If Vb.value = 50 Then k1 = 0.9
                If Vb.value = 55 Then k1 = 0.89

            Case Is = 4
                meanProbableLife = 100 'in years as per IS875(3) CODE
                If Vb.value = 33 Then k1 = 1.05
                If Vb.value = 39 Then k1 = 1.06
                If Vb.value = 44 Then k1 = 1.07
                If Vb.value = 47 Then k1 = 1.07
                If Vb.value = 50 Then k1 = 1.08
                If Vb.value = 55 Then k1 = 1.08

        End Select
        WriteHtmlRow("Class Of Strcuture", "Code data table", "", ClassOfStrcuture, "Years", "[1 for 'General'];[2 for 'Temp']; [3 for unImp] And [4 for Imp] Strcutures  ")
        WriteHtmlRow("Mean Probable Life", "Code data table", "", meanProbableLife, "Years", "5.3.1 table 1 IS 875(3)")
        WriteHtmlRow("Risk Coefficient", "Code data table", "k1", k1, Vb.LengthUnit & "/" & Vb.TimeUnit, "5.3.1 table 1 IS 875(3)")
        Return k1
    End Function

    ' ========================================================
    '       TERRAIN ROUGHNESS FACTOR  
    ' ========================================================


    Public Shared Function TerrainFactor(ByVal Length As Length, ByVal Height As Length, ByVal TerrainCategory As Integer) As Double
        ' Fourteen height/factor pairs: even indices are heights from 10 to 500 m, odd indices the
        ' k2 for that height. A category outside 1-4 leaves the whole array at 0.
        Dim TerrainFactorArray(27) As Double
        Select Case TerrainCategory
            Case Is = 1
                TerrainFactorArray(0) = 10
                TerrainFactorArray(1) = 1.05
                TerrainFactorArray(2) = 15
                TerrainFactorArray(3) = 1.09
                TerrainFactorArray(4) = 20
                TerrainFactorArray(5) = 1.12
                TerrainFactorArray(6) = 30
                TerrainFactorArray(7) = 1.15
                TerrainFactorArray(8) = 50
                TerrainFactorArray(9) = 1.2
                TerrainFactorArray(10) = 100
                TerrainFactorArray(11) = 1.26
                TerrainFactorArray(12) = 150
                TerrainFactorArray(13) = 1.3
                TerrainFactorArray(14) = 200
                TerrainFactorArray(15) = 1.32
                TerrainFactorArray(16) = 250
                TerrainFactorArray(17) = 1.34
                TerrainFactorArray(18) = 300
                TerrainFactorArray(19) = 1.35
                TerrainFactorArray(20) = 350
                TerrainFactorArray(21) = 1.37
                TerrainFactorArray(22) = 400
                TerrainFactorArray(23) = 1.38
                TerrainFactorArray(24) = 450
                TerrainFactorArray(25) = 1.39
                TerrainFactorArray(26) = 500
                TerrainFactorArray(27) = 1.4

            Case Is = 2
                TerrainFactorArray(0) = 10
                TerrainFactorArray(1) = 1
                TerrainFactorArray(2) = 15
                TerrainFactorArray(3) = 1.05
                TerrainFactorArray(4) = 20
                TerrainFactorArray(5) = 1.07
                TerrainFactorArray(6) = 30
                TerrainFactorArray(7) = 1.12
                TerrainFactorArray(8) = 50
                TerrainFactorArray(9) = 1.17
                TerrainFactorArray(10) = 100
                TerrainFactorArray(11) = 1.24
                TerrainFactorArray(12) = 150
                TerrainFactorArray(13) = 1.28
                TerrainFactorArray(14) = 200
                TerrainFactorArray(15) = 1.3
                TerrainFactorArray(16) = 250
                TerrainFactorArray(17) = 1.32
                TerrainFactorArray(18) = 300
                TerrainFactorArray(19) = 1.34
                TerrainFactorArray(20) = 350
                TerrainFactorArray(21) = 1.36
                TerrainFactorArray(22) = 400
                TerrainFactorArray(23) = 1.37
                TerrainFactorArray(24) = 450
                TerrainFactorArray(25) = 1.38
                TerrainFactorArray(26) = 500
                TerrainFactorArray(27) = 1.39

            Case Is = 3

                TerrainFactorArray(0) = 10
                TerrainFactorArray(1) = 0.91
                TerrainFactorArray(2) = 15
                TerrainFactorArray(3) = 0.97
                TerrainFactorArray(4) = 20
                TerrainFactorArray(5) = 1.01
                TerrainFactorArray(6) = 30
                TerrainFactorArray(7) = 1.06
                TerrainFactorArray(8) = 50
                TerrainFactorArray(9) = 1.12
                TerrainFactorArray(10) = 100
                TerrainFactorArray(11) = 1.2
                TerrainFactorArray(12) = 150
                TerrainFactorArray(13) = 1.24
                TerrainFactorArray(14) = 200
                TerrainFactorArray(15) = 1.27
                TerrainFactorArray(16) = 250
                TerrainFactorArray(17) = 1.29
                TerrainFactorArray(18) = 300
                TerrainFactorArray(19) = 1.31
                TerrainFactorArray(20) = 350
                TerrainFactorArray(21) = 1.32
                TerrainFactorArray(22) = 400
                TerrainFactorArray(23) = 1.34
                TerrainFactorArray(24) = 450
                TerrainFactorArray(25) = 1.35
                TerrainFactorArray(26) = 500
                TerrainFactorArray(27) = 1.36

            Case Is = 4

                ' In category 4 the factor stays at 0.8 for heights up to 20 m and rises only
                ' beyond that.
                TerrainFactorArray(0) = 10
                TerrainFactorArray(1) = 0.8
                TerrainFactorArray(2) = 15
                TerrainFactorArray(3) = 0.8
                TerrainFactorArray(4) = 20
                TerrainFactorArray(5) = 0.8
                TerrainFactorArray(6) = 30
                TerrainFactorArray(7) = 0.97
                TerrainFactorArray(8) = 50
                TerrainFactorArray(9) = 1.1
                TerrainFactorArray(10) = 100
                TerrainFactorArray(11) = 1.2
                TerrainFactorArray(12) = 150
                TerrainFactorArray(13) = 1.24
                TerrainFactorArray(14) = 200
                TerrainFactorArray(15) = 1.27
                TerrainFactorArray(16) = 250
                TerrainFactorArray(17) = 1.28
                TerrainFactorArray(18) = 300
                TerrainFactorArray(19) = 1.3
                TerrainFactorArray(20) = 350
                TerrainFactorArray(21) = 1.31
                TerrainFactorArray(22) = 400
                TerrainFactorArray(23) = 1.32
                TerrainFactorArray(24) = 450
                TerrainFactorArray(25) = 1.33
                TerrainFactorArray(26) = 500
                TerrainFactorArray(27) = 1.34
        End Select
        Dim k2 As Double
        ' Only Height is used in the lookup; the result is rounded to two decimals before it
        ' enters the wind-speed product.
        k2 = Round(InterpolatedValueAlternate(TerrainFactorArray, Height.value), 2)
        WriteHtmlRow("Terrain Factor", "Code data table", "k2", k2, "", "5.3.2.2 Table 2 of IS 875(part 3)")
        Return k2
    End Function
End Class
