' Designs a reinforced-concrete beam from its stored properties and force tables, and writes the
' steps to an HTML report. BeamDesign drives the process. It opens the report, derives the
' effective depth and the steel limits, and records the design parameters. It then lists the
' bending and shear envelopes from SevereBeamForces. Each row of that table is designed in
' flexure; rows flagged IsMax are labelled sagging and also get shear design, and the row holding
' the largest moment also gets deflection calculations. Slenderness, serviceability and optional
' ductile checks follow, then a summary read back from the steel tables. The helper routines pull
' (location, value) pairs or single values out of SevereBeamForces and BeamDeflection.
Option Strict Off
Option Explicit On

Imports AEC.UnitSystems
Partial Public Class RCDesign

    ''' <summary>
    ''' Builds a 32-row by 5-column table and writes it to the HTML report. Column 0 holds the
    ''' value, 1 the symbol, 2 the description, 3 the unit string and 4 the source or code
    ''' reference. Rows 0 to 2 are fixed SI/mm/N labels and are not taken from the arguments. The
    ''' filled table is returned so it can be passed on to later design steps.
    ''' </summary>
    Public Shared Function DesignParametersColumn(ByRef ORCD As RCDesignProperties, ByVal outSys As UnitSystem, ByVal fck As Stress, ByVal gc As Double, ByVal Ec As Stress, ByVal fy As Stress, ByVal gs As Double, ByVal Es As Stress, ByVal L As Length, ByVal b As Length, ByVal d As Length, ByVal dc As Length, ByVal Ast As Area, ByVal Asc As Area, ByVal ptt As Percentage, ByVal ptc As Percentage, ByVal wc As Weight, ByVal ws As Weight, ByVal gl As Double, ByVal bDia As Length, ByVal fys As Stress, ByVal s_bar As Length, ByVal Sv As Length, ByVal minSv As Length, ByVal bf As Length, ByVal LimitL As Length, ByVal CCft As Double, ByVal BeamTy As BeamType, ByVal WcrLimit As Length, ByVal SpMin As Length, ByVal SpMax As Length) As Object(,)
        Dim TypeName As String
        Dim sUnits() As String
        ' Bounds are inclusive, so 31 and 4 give 32 rows and 5 columns; every row from 0 to 31 is
        ' filled below.
        Dim DesignParameters(31, 4) As Object
        ReDim sUnits(2)
        Dim ref As String
        ref = Nothing
        sUnits(0) = "SI"
        sUnits(1) = "mm"
        sUnits(2) = "N"

        DesignParameters(0, 0) = sUnits(0)
        DesignParameters(0, 1) = "Sys"
        DesignParameters(0, 2) = "System of Units"
        DesignParameters(0, 3) = ""
        DesignParameters(0, 4) = " "

        DesignParameters(1, 0) = sUnits(1)
        DesignParameters(1, 1) = "L"
        DesignParameters(1, 2) = "Length Units "
        DesignParameters(1, 3) = ""
        DesignParameters(1, 4) = "milli meter"

        DesignParameters(2, 0) = sUnits(2)
        DesignParameters(2, 1) = "F"
        DesignParameters(2, 2) = "Force Units "
        DesignParameters(2, 3) = ""
        DesignParameters(2, 4) = "Newton"

        DesignParameters(3, 0) = fck.value
        DesignParameters(3, 1) = "fck"
        DesignParameters(3, 2) = "Concrete Strength"
        DesignParameters(3, 3) = fck.UnitString
        ' The reference column joins the text GetCodeRef returns for the key "fck" with a note
        ' that the value comes from the material specifications; the rows below follow the same
        ' pattern with their own keys.
        DesignParameters(3, 4) = GetCodeRef(ORCD, ref, "fck") & "(from MaterialSpecs)"

        DesignParameters(4, 0) = gc
        DesignParameters(4, 1) = "gc"
        DesignParameters(4, 2) = "Concrete safety factor"
        DesignParameters(4, 3) = ""
        DesignParameters(4, 4) = GetCodeRef(ORCD, ref, "gc") & "(from MaterialSpecs)"

        DesignParameters(5, 0) = Ec.value
        DesignParameters(5, 1) = "Ec"
        DesignParameters(5, 2) = "Concrete Young's Modulus"
        DesignParameters(5, 3) = Ec.UnitString
        DesignParameters(5, 4) = GetCodeRef(ORCD, ref, "Ec") & "(from MaterialSpecs)"

        DesignParameters(6, 0) = fy.value
        DesignParameters(6, 1) = "fy"
        DesignParameters(6, 2) = "Steel Strength"
        DesignParameters(6, 3) = fy.UnitString
        DesignParameters(6, 4) = GetCodeRef(ORCD, ref, "fy") & "(from MaterialSpecs)"

        DesignParameters(7, 0) = gs
        DesignParameters(7, 1) = "gs"
        DesignParameters(7, 2) = "Steel safety factor"
        DesignParameters(7, 3) = ""
        DesignParameters(7, 4) = GetCodeRef(ORCD, ref, "gs") & "(from MaterialSpecs)"

        DesignParameters(8, 0) = Es.value
        DesignParameters(8, 1) = "Es"
        DesignParameters(8, 2) = "Steel Young's Modulus"
        DesignParameters(8, 3) = Es.UnitString
        DesignParameters(8, 4) = GetCodeRef(ORCD, ref, "Es") & "(from MaterialSpecs)"

        DesignParameters(9, 0) = L.value
        DesignParameters(9, 1) = "L"
        DesignParameters(9, 2) = "Member Length"
        DesignParameters(9, 3) = L.UnitString
        DesignParameters(9, 4) = ""

        DesignParameters(10, 0) = b.value
        DesignParameters(10, 1) = "Dx"
        DesignParameters(10, 2) = "Member Breadth"
        DesignParameters(10, 3) = b.UnitString
        DesignParameters(10, 4) = ""

        DesignParameters(11, 0) = d.value
        DesignParameters(11, 1) = "Dy"
        DesignParameters(11, 2) = "Member Depth"
        DesignParameters(11, 3) = d.UnitString
        DesignParameters(11, 4) = ""

        DesignParameters(12, 0) = dc.value
        DesignParameters(12, 1) = "dc"
        DesignParameters(12, 2) = "Clear Cover"
        DesignParameters(12, 3) = dc.UnitString
        DesignParameters(12, 4) = ""

        DesignParameters(13, 0) = Ast.value
        DesignParameters(13, 1) = "As"
        DesignParameters(13, 2) = "Min Steel"
        DesignParameters(13, 3) = Ast.UnitString
        DesignParameters(13, 4) = ""

        DesignParameters(14, 0) = Asc.value
        DesignParameters(14, 1) = "As "
        DesignParameters(14, 2) = "Max Steel"
        DesignParameters(14, 3) = Asc.UnitString
        DesignParameters(14, 4) = ""

        DesignParameters(15, 0) = ptt.value
        DesignParameters(15, 1) = "pMin"
        DesignParameters(15, 2) = "Min  Steel %"
        DesignParameters(15, 3) = ptt.UnitString
        DesignParameters(15, 4) = ""

        DesignParameters(16, 0) = ptc.value
        DesignParameters(16, 1) = "pMax"
        DesignParameters(16, 2) = "Max  Steel %"
        DesignParameters(16, 3) = ptc.UnitString
        DesignParameters(16, 4) = ""

        DesignParameters(17, 0) = wc.value
        DesignParameters(17, 1) = "wc"
        DesignParameters(17, 2) = "Weight of Concrete"
        DesignParameters(17, 3) = wc.UnitString
        DesignParameters(17, 4) = ""

        DesignParameters(18, 0) = ws.value
        DesignParameters(18, 1) = "ws"
        DesignParameters(18, 2) = "Weight of Steel"
        DesignParameters(18, 3) = ws.UnitString
        DesignParameters(18, 4) = ""

        DesignParameters(19, 0) = gl
        DesignParameters(19, 1) = "gl"
        DesignParameters(19, 2) = "Load Factor"
        DesignParameters(19, 3) = ""
        DesignParameters(19, 4) = ""

        DesignParameters(20, 0) = bDia.value
        DesignParameters(20, 1) = "bDia"
        DesignParameters(20, 2) = "Min Main bar Dia"
        DesignParameters(20, 3) = bDia.UnitString
        DesignParameters(20, 4) = ""

        DesignParameters(21, 0) = fys.value
        DesignParameters(21, 1) = "fys"
        DesignParameters(21, 2) = "Stirrup Steel Stress"
        DesignParameters(21, 3) = fys.UnitString
        DesignParameters(21, 4) = ""

        DesignParameters(22, 0) = s_bar.value
        DesignParameters(22, 1) = "s_bar"
        DesignParameters(22, 2) = "Stirrup bar Dia"
        DesignParameters(22, 3) = s_bar.UnitString
        DesignParameters(22, 4) = ""

        DesignParameters(23, 0) = Sv.value
        DesignParameters(23, 1) = "sv"
        DesignParameters(23, 2) = "Stirrup Spacing"
        DesignParameters(23, 3) = Sv.UnitString
        DesignParameters(23, 4) = ""

        DesignParameters(24, 0) = minSv.value
        DesignParameters(24, 1) = "minSv"
        DesignParameters(24, 2) = "Min Spacing"
        DesignParameters(24, 3) = minSv.UnitString
        DesignParameters(24, 4) = ""

        DesignParameters(25, 0) = bf.value
        DesignParameters(25, 1) = "bf"
        DesignParameters(25, 2) = "Flange width"
        DesignParameters(25, 3) = bf.UnitString
        DesignParameters(25, 4) = ""

        DesignParameters(26, 0) = LimitL.value
        DesignParameters(26, 1) = "Lim L"
        DesignParameters(26, 2) = "Span/d ratio limit"
        DesignParameters(26, 3) = LimitL.UnitString
        DesignParameters(26, 4) = GetCodeRef(ORCD, ref, "Span/d ratiolmt") & "(from GenSpecs)"

        DesignParameters(27, 0) = CCft
        DesignParameters(27, 1) = "Ccft"
        DesignParameters(27, 2) = "Creep Coefficient"
        DesignParameters(27, 3) = ""
        DesignParameters(27, 4) = GetCodeRef(ORCD, ref, "CreepCoeff") & "(from GenSpecs)"

        ' If BeamTy matches none of the four cases, TypeName stays Nothing and row 28 carries
        ' Nothing as its value.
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

        DesignParameters(28, 0) = TypeName
        DesignParameters(28, 1) = "bTy"
        DesignParameters(28, 2) = "Beam Type"
        DesignParameters(28, 3) = ""
        DesignParameters(28, 4) = ""

        DesignParameters(29, 0) = WcrLimit.value
        DesignParameters(29, 1) = "WcrL"
        DesignParameters(29, 2) = "Crack Width Limit"
        DesignParameters(29, 3) = WcrLimit.UnitString
        DesignParameters(29, 4) = ""

        DesignParameters(30, 0) = SpMin.value
        DesignParameters(30, 1) = "SpMin"
        DesignParameters(30, 2) = "Min Bar Spacing"
        DesignParameters(30, 3) = SpMin.UnitString
        DesignParameters(30, 4) = ""

        DesignParameters(31, 0) = SpMax.value
        DesignParameters(31, 1) = "SpMax"
        DesignParameters(31, 2) = "Max bar Spacing"
        DesignParameters(31, 3) = SpMax.UnitString
        DesignParameters(31, 4) = ""

        ' The header must be written before the loop so the rows appear beneath it in the report.
        WriteHtmlHeader1Row("Design Parameters", "blue")
        Dim i As Integer
        For i = 0 To UBound(DesignParameters, 1)

            ' Numeric values are printed with a thousands separator and two decimals, e.g. 200000
            ' becomes "200,000.00" and 25 becomes "25.00". The description comes before the symbol
            ' in the row order.
            WriteHtmlRow(i, DesignParameters(i, 2), DesignParameters(i, 1), Format(DesignParameters(i, 0), "##,##0.00"), DesignParameters(i, 3), DesignParameters(i, 4))
        Next i


        Return DesignParameters
    End Function

    ''' <summary>
    ''' Fills ShearCoords with flat (location, shear) pairs from SevereBeamForces. All IsMax rows
    ''' come first, then all other rows, each in table order. Example: two IsMax rows and one other
    ''' row give six entries, Loc1, FY1, Loc2, FY2, Loc3, FY3. If the table has no rows, ShearCoords
    ''' is left as the caller passed it.
    ''' </summary>
    Public Shared Sub MemberForcesShearForces(ByRef oRCD As RCDesignProperties, ByRef ShearCoords() As Double, ByVal WriteToFile As Boolean)
        Dim i As Integer
        Dim bndz As MyTables.BeamsRow
        If WriteToFile Then WriteHtmlHeader1Row("Max +Ve Shear Forces", "blue")


        For Each bndz In oRCD.SevereBeamForces
            If bndz.IsMax Then
                ' The array grows by one pair at a time; upper bound i+1 holds the location at i
                ' and the value at i+1, and Preserve keeps the pairs already written.
                ReDim Preserve ShearCoords(i + 1)
                ShearCoords(i) = bndz.Loc
                ShearCoords(i + 1) = bndz.FY
                i = i + 2
                ' Shear is printed in kN, and again in N by multiplying by 1000, e.g. 12.5 kN
                ' becomes "12,500 N".
                If WriteToFile Then WriteHtmlRow("Section " & Format(bndz.Loc, "###,##0.00"), " Load Case: " & bndz.LC, "SF", Format(bndz.FY, "###,##0.00"), "kN", Format(bndz.FY * 1000.0#, "###,##0") & " N")
            End If
        Next


        'get min
        If WriteToFile Then WriteHtmlHeader1Row("Max -Ve Shear Forces", "blue")


        ' The second pass appends after the positive entries because i keeps its count from the
        ' first loop.
        For Each bndz In oRCD.SevereBeamForces
            If bndz.IsMax = False Then
                ReDim Preserve ShearCoords(i + 1)
                ShearCoords(i) = bndz.Loc
                ShearCoords(i + 1) = bndz.FY
                i = i + 2
                If WriteToFile Then WriteHtmlRow("Section " & Format(bndz.Loc, "###,##0.00"), " Load Case: " & bndz.LC, "SF", Format(bndz.FY, "###,##0.00"), "kN", Format(bndz.FY * 1000.0#, "###,##0") & " N")
            End If
        Next
        i = 0
    End Sub
    ''' <summary>
    ''' Same layout as the shear routine, but stores bending moment MZ. Positive (IsMax) pairs come
    ''' first, then the rest, as [location, moment] entries.
    ''' </summary>
    Public Shared Sub MemberForcesBendingMoments(ByRef oRCD As RCDesignProperties, ByRef BMCoords() As Double, ByVal WriteToFile As Boolean)
        Dim i As Integer
        Dim bndz As MyTables.BeamsRow

        If WriteToFile Then WriteHtmlHeader1Row("Max +Ve Bending Moments", "blue")

        For Each bndz In oRCD.SevereBeamForces
            If bndz.IsMax Then
                ReDim Preserve BMCoords(i + 1)
                BMCoords(i) = bndz.Loc
                BMCoords(i + 1) = bndz.MZ
                i = i + 2
                ' Moments are shown in kN m and also in N mm through a factor of 1,000,000, e.g.
                ' 45 kN m becomes "45,000,000 N mm".
                If WriteToFile Then WriteHtmlRow("Section " & Format(bndz.Loc, "###,##0.00"), " Load Case: " & bndz.LC, "BM", Format(bndz.MZ, "###,##0.00"), "kN m", Format(bndz.MZ * 1000000, "###,##0") & " N mm")
            End If
        Next

        If WriteToFile Then WriteHtmlHeader1Row("Max -Ve Bending Moments", "blue")


        For Each bndz In oRCD.SevereBeamForces
            If bndz.IsMax = False Then
                ReDim Preserve BMCoords(i + 1)
                BMCoords(i) = bndz.Loc
                BMCoords(i + 1) = bndz.MZ
                i = i + 2
                If WriteToFile Then WriteHtmlRow("Section " & Format(bndz.Loc, "###,##0.00"), " Load Case: " & bndz.LC, "BM", Format(bndz.MZ, "###,##0.00"), "kN m", Format(bndz.MZ * 1000000.0#, "###,##0") & " N mm")
            End If
        Next
        i = 0
    End Sub

    ''' <summary>
    ''' Returns flat (location, deflection) pairs from BeamDeflection in table order. When the table
    ''' is empty, the loop never runs and the function returns Nothing.
    ''' </summary>
    Public Shared Function GetDflectionCoords(ByRef oRCD As RCDesignProperties) As Double()
        Dim i As Integer
        Dim edef As MyTables.BeamDeflectionRow

        Dim DeflectionCoords() As Double
        For Each edef In oRCD.BeamDeflection
            ReDim Preserve DeflectionCoords(i + 1)
            DeflectionCoords(i) = edef.Loc
            DeflectionCoords(i + 1) = edef.DY
            i = i + 2
        Next

        Return DeflectionCoords
    End Function
    ''' <summary>
    ''' Finds the first row whose IsMax flag equals IsSagging and whose ID equals LocIndex, and
    ''' returns its moment and location. If no row matches, MaxBM and Chainage keep the values the
    ''' caller passed in.
    ''' </summary>
    Public Shared Sub GetMaxBM(ByRef oRCD As RCDesignProperties, ByRef MaxBM As Double, ByVal LocIndex As Integer, ByRef Chainage As Double, ByVal IsSagging As Boolean)
        Dim bndz As MyTables.BeamsRow

        For Each bndz In oRCD.SevereBeamForces
            If bndz.IsMax = IsSagging Then
                If bndz.ID = LocIndex Then
                    MaxBM = bndz.MZ
                    Chainage = bndz.Loc
                    Exit Sub
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Scans every row for the largest MZ. The incoming MaxBM acts as a floor: only values strictly
    ''' above it replace it, so ties keep the earlier row. If nothing exceeds the starting value,
    ''' Chainage is not touched.
    ''' </summary>
    Public Shared Sub GetMaxBMx(ByRef oRCD As RCDesignProperties, ByRef MaxBM As Double, ByRef Chainage As Double)
        Dim bndz As MyTables.BeamsRow
        Dim CurrentValue As Double

        For Each bndz In oRCD.SevereBeamForces
            CurrentValue = bndz.MZ
            If CurrentValue > MaxBM Then
                MaxBM = CurrentValue
                Chainage = bndz.Loc
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns the magnitude of the design shear at the location of row LocIndex. The row with that
    ''' ID must exist, or reading its FY fails.
    ''' </summary>
    Public Shared Sub GetMaxSF(ByRef oRCD As RCDesignProperties, ByRef MaxSF As Double, ByVal LocIndex As Integer)

        Dim SFCoord() As Double
        ReDim SFCoord(1)

        Dim bndz As MyTables.BeamsRow

        bndz = oRCD.SevereBeamForces.FindByID(LocIndex)
        MaxSF = bndz.FY

        Dim SamechainageRows() As MyTables.BeamsRow
        Dim TempChainage As Double
        TempChainage = bndz.Loc

        ' Rows at the same location are matched through the string form of the stored Double, then
        ' sorted by FY from highest to lowest. Index 0 is therefore the largest algebraic shear at
        ' that location.
        SamechainageRows = oRCD.SevereBeamForces.Select("Loc='" & TempChainage.ToString & "'", "FY Desc")
        ' The largest FY at the location replaces the row's own shear when its magnitude is at
        ' least as big. Example: own FY -80 against a top row of 60 keeps -80, giving 80; own FY
        ' 50 against a top row of 70 takes 70.
        If Math.Abs(MaxSF) <= Math.Abs(SamechainageRows(0).FY) Then
            MaxSF = SamechainageRows(0).FY
        End If

        MaxSF = Math.Abs(MaxSF)
    End Sub

    ''' <summary>
    ''' Returns a moment at the location of row LocIndex that differs from that row's own value,
    ''' chosen from the other rows at the same location.
    ''' </summary>
    Public Shared Sub GetMaxHoggimgMomentSpecifiedLocation(ByRef oRCD As RCDesignProperties, ByRef MaxNegBM As Double, ByVal LocIndex As Integer)

        Dim bndz As MyTables.BeamsRow
        bndz = oRCD.SevereBeamForces.FindByID(LocIndex)
        MaxNegBM = bndz.MZ

        Dim SamechainageRows() As MyTables.BeamsRow
        Dim TempChainage As Double
        TempChainage = bndz.Loc

        ' Rows at the same location are sorted by MZ from highest to lowest.
        SamechainageRows = oRCD.SevereBeamForces.Select("Loc='" & TempChainage.ToString & "'", "MZ Desc")
        ' If the row's own moment is not the top value, the top value is returned. If it is the
        ' top, the second entry is returned. Example: values 120 (own) and -90 give -90; own -90
        ' against 120 gives 120. When the row is the top, at least two rows must share the
        ' location.
        If MaxNegBM <> SamechainageRows(0).MZ Then
            MaxNegBM = SamechainageRows(0).MZ
        Else
            MaxNegBM = SamechainageRows(1).MZ
        End If
    End Sub

    ''' <summary>
    ''' Returns the DY of the first deflection row whose location exactly equals Chainage under
    ''' Double equality. If none matches, MaxDEF keeps the caller's value.
    ''' </summary>
    Public Shared Sub GetMaxDEF(ByRef oRCD As RCDesignProperties, ByRef MaxDEF As Double, ByVal Chainage As Double)
        Dim rowSSD As MyTables.BeamDeflectionRow

        For Each rowSSD In oRCD.BeamDeflection
            If rowSSD.Loc = Chainage Then
                MaxDEF = rowSSD.DY
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs the whole beam design. The HTML file is created and opened first, every section is
    ''' written while it is open, and it is closed only at the end when WriteToFile is set. The main
    ''' steel and tie results are written into the tables on oRBeam by the design calls, and the
    ''' summary reads them back from there.
    ''' </summary>
    Public Shared Sub BeamDesign(ByRef oRBeam As RCDesignProperties, ByRef tblSteelMain As MyTables.tblSteelMainDataTable, ByRef tSteelTies As MyTables.tSteelTiesDataTable, ByVal IsDuctileDesign As Boolean)

        Dim WriteToFile As Boolean
        WriteToFile = oRBeam.WriteToFile
        Dim N As Integer
        Dim nSections As Integer
        Dim Legs As Integer
        Dim Loc As Double
        Dim Location As Double
        Dim CoverArea As Area
        Dim Ast As Area
        Dim Asc As Area
        Dim Pt As Percentage
        Dim Pc As Percentage
        Dim fck As Stress
        Dim gc As Double
        Dim Ec As Stress
        Dim fy As Stress
        Dim gs As Double
        Dim Es As Stress
        Dim L As Length
        Dim b As Length
        Dim d As Length
        Dim dc As Length
        Dim Dg As Length
        Dim spanLEFT As Length
        Dim spanRIGHT As Length
        Dim IsTEEEffect As Boolean
        Dim wc As Weight
        Dim ws As Weight
        Dim gl As Double
        Dim bDia As Length
        Dim inSys As UnitSystem
        Dim outSys As UnitSystem
        Dim fys As Stress
        Dim s_bar As Length
        Dim Sv As Length
        Dim minSv As Length
        Dim IsBarBentUp As Boolean
        Dim IsItSlab As Boolean
        Dim IsIt2Way As Boolean
        Dim limitL As Length
        Dim CreepCoeft As Double
        Dim BeamTy As BeamType
        Dim Df As Length
        Dim bf As Length

        Dim WcrLimit As Length

        Dim Throat As Length
        Dim y_NA As Length
        Dim BarsBentUp() As Double
        Dim EndCoord() As Double
        Dim BMCoords() As Double
        Dim i As Integer
        Dim ReportArr(,) As Object
        Dim DesignArr(,) As Object
        Dim lCount As Integer
        Dim First As Boolean

        Dim message As String
        Dim ext As String

        nSections = oRBeam.BeamSections
        Pt = oRBeam.ptt
        Pc = oRBeam.ptc
        Legs = oRBeam.Legs
        Sv = oRBeam.Sv
        fck = oRBeam.fck
        gc = oRBeam.gc
        Ec = oRBeam.Ec
        fy = oRBeam.fy
        gs = oRBeam.gs
        Es = oRBeam.Es
        L = oRBeam.L
        b = oRBeam.b
        dc = oRBeam.dc
        Dg = oRBeam.Dg
        spanLEFT = oRBeam.spanLEFT
        spanRIGHT = oRBeam.spanRIGHT
        IsTEEEffect = oRBeam.IsTEEEffect
        wc = oRBeam.wc
        ws = oRBeam.ws
        gl = oRBeam.gl
        bDia = oRBeam.bDia
        inSys = oRBeam.inSys
        outSys = oRBeam.outSys
        fys = oRBeam.fys
        s_bar = oRBeam.s_bar
        minSv = oRBeam.minSv
        IsBarBentUp = oRBeam.IsBarBentUp
        IsItSlab = oRBeam.IsItSlab
        IsIt2Way = oRBeam.IsIt2Way
        limitL = oRBeam.limitL
        CreepCoeft = oRBeam.CreepCoeft
        BeamTy = oRBeam.BeamTy
        Df = oRBeam.Df
        bf = oRBeam.bf

        ' A zero flange width on oRBeam falls back to the web width b. The local bf keeps the
        ' value read just before.
        If bf.value = 0.0# Then oRBeam.bf = b


        WcrLimit = oRBeam.WcrLimit
        d = New Length
        BarsBentUp = Nothing
        EndCoord = Nothing
        BMCoords = Nothing
        Dim HTMLFilePath As String = oRBeam.outputFilePath
        Dim HTMLFileName As String = oRBeam.HtmlFileName
        ReportArr = Nothing
        If WriteToFile Then
            message = "BEAM " & HTMLFileName & " DESIGN IS 456"
            ext = " "
            ' The file is created and then opened before any Write call, since all later report
            ' output goes to this open file.
            CreateHTML(message, HTMLFilePath)
            OpenHTML(message, HTMLFilePath)
            WriteHtmlTitleRow(message, True)
            WriteHtmlHeader1Row("", "")
            WriteHtmlHeader1Row("BEAM GEOMETRY", "blue")
        End If

        ' Effective depth is the overall depth minus the clear cover minus half the main bar
        ' diameter. Example: 500 - 25 - 16/2 = 467.
        d.value = Dg.value - dc.value - bDia.value / 2.0#
        ' Steel area from a percentage of the b×d section, e.g. 0.2 × 300 × 467 / 100 = 280.2; the
        ' same formula gives Asc from Pc.
        Ast.value = (Pt.value) * b.value * d.value / 100.0#
        Asc.value = (Pc.value) * b.value * d.value / 100.0#

        ' The returned parameter table is handed to every DesignFlexure call below.
        DesignArr = DesignParameters(oRBeam, outSys, fck, gc, Ec, fy, gs, Es, L, b, Dg, dc, Ast, Asc, Pt, Pc, wc, ws, gl, bDia, fys, s_bar, Sv, minSv, Df, limitL, CreepCoeft, BeamTy, WcrLimit, spanLEFT, spanRIGHT, WriteToFile)
        If WriteToFile Then WriteHtmlHeader1Row("STAAD BM FORCE ENVELOPE", "blue")

        ' Bending moments are listed before shear, matching the order of the report headers.
        MemberForcesBendingMoments(oRBeam, BMCoords, WriteToFile)
        If WriteToFile Then WriteHtmlHeader1Row("STAAD SHEAR FORCE ENVELOPE", "blue")

        MemberForcesShearForces(oRBeam, EndCoord, WriteToFile)


        Dim doMx As New Moment
        Dim MaxMoM As New Moment
        ' Location receives the chainage of the largest bending moment. Later on, only the sagging
        ' row whose moment equals that maximum triggers the deflection calculation at this
        ' location.
        GetMaxBMx(oRBeam, MaxMoM.value, Location)

        Dim bndz As MyTables.BeamsRow
        For Each bndz In oRBeam.SevereBeamForces
            Loc = bndz.Loc
            If bndz.IsMax Then
                First = True
                If WriteToFile Then WriteHtmlHeader1Row("Sagging @" & Loc, "red")

                ' The report array is cut back to a single column of five rows before each
                ' section, so each section's results start from a one-column table.
                ReDim Preserve ReportArr(4, 0)
                doMx.value = bndz.MZ
                DesignFlexure(doMx, "Section " & bndz.ID, oRBeam, DesignArr, ReportArr, inSys, outSys, First, WriteToFile)
                ' This is an exact comparison of Double values taken from the same table, so it
                ' matches the row that produced the maximum, and also any row with an identical
                ' moment.
                If doMx.value = MaxMoM.value Then
                    DeflectionCalculations(oRBeam, Location, ReportArr, b, Dg, WriteToFile)
                End If
                StoreResults("Section Sagging at " & Loc, bndz.ID, ReportArr, tblSteelMain, WriteToFile)

                ' Shear reinforcement is designed only for rows flagged IsMax, using the effective
                ' depth d computed above.
                ShearReinforcement(oRBeam, tSteelTies, Loc.ToString, ReportArr, gl, fck, Pt, b, d, dc, fys, bDia, s_bar, Sv, minSv, Legs, IsBarBentUp, inSys, outSys, IsItSlab, WriteToFile)

                ' N counts the sagging sections designed.
                N = N + 1
            Else
                First = False
                If WriteToFile Then WriteHtmlHeader1Row("Hogging @" & Loc, "red")

                ' Hogging rows get flexure design and stored results only: no shear design and no
                ' deflection.
                ReDim Preserve ReportArr(4, 0)
                doMx.value = bndz.MZ
                DesignFlexure(doMx, "Section " & bndz.ID, oRBeam, DesignArr, ReportArr, inSys, outSys, First, WriteToFile)
                StoreResults("Section Hogging at " & Loc, bndz.ID, ReportArr, tblSteelMain, WriteToFile)
            End If
        Next

        If WriteToFile Then ReportBreak("SLENDERNESS CHECKS", "blue")
        ' The slenderness check uses the effective depth d, not the overall depth Dg.
        SlendernessLimitChecks(L, b, d, BeamTy, WriteToFile)
        If WriteToFile Then ReportBreak("SERVICEABILITY CHECKS Annex F of IS 456", "blue")
        Dim Mrhs() As Length
        ReDim Mrhs(1)
        Dim IsMrhInTTU As Boolean = False ' not required now
        Dim Saf As New Area
        Dim Pot As New Force
        Saf.value = 0.0#
        Pot.value = 0.0#
        ' Rebar set numbers are assigned before the serviceability checks are run on the same beam
        ' object.
        RebarSetNumbersBeams(oRBeam)
        ServiceabilityChecks(oRBeam, Mrhs)


        ' Ductile detailing checks run only when the caller asks for them, after serviceability.
        If IsDuctileDesign Then DuctileChecksBeams(oRBeam, WriteToFile)


        If WriteToFile Then
            ReportBreak("RESULTS REPORTED", "blue")
            WriteHtmlRow("****************", "*****************", "*****", "******", "*****", "****************************")
            WriteHtmlHeader1Row("Main Steel", "blue")

            Dim tblSteelMainRow As MyTables.tblSteelMainRow = Nothing

            ' Main steel rows are looked up by ID from 0 to Count-1, so the summary expects IDs
            ' numbered in that range. A lookup that finds no row throws inside the Try, and that
            ' ID is skipped.
            For i = 0 To oRBeam.tblSteelMain.Rows.Count - 1
                tblSteelMainRow = oRBeam.tblSteelMain.FindByID(i)
                Try
                    WriteHtmlRow(tblSteelMainRow.Sec, "", "AstReq", Format(tblSteelMainRow.AstR, "##,##0"), "mm^2", "")
                    WriteHtmlRow("", "", "AstProv", Format(tblSteelMainRow.AstP, "##,##0"), "mm^2", "")
                    WriteHtmlRow("", "", "Arrangement", tblSteelMainRow.AstStr, " ", "")

                    WriteHtmlRow("", "", "AscReq", Format(tblSteelMainRow.AscR, "##,##0"), "mm^2", "")
                    WriteHtmlRow("", "", "Arrangement", tblSteelMainRow.AscStr, " ", "")
                    WriteHtmlRow("", "", "AscProv", Format(tblSteelMainRow.AscP, "##,##0"), "mm^2", "")

                    ' Percentage of provided tension steel over b×d. Example: 603 / 300 / 467 ×
                    ' 100 = 0.4304, printed as "0.430".
                    WriteHtmlRow("", " ", "pt", Format(tblSteelMainRow.AstP / b.value / d.value * 100, "0.000"), "%", "")
                    WriteHtmlRow("", " ", "pc", Format(tblSteelMainRow.AscP / b.value / d.value * 100, "0.000"), "%", "")

                Catch ex As Exception

                End Try

            Next
            WriteHtmlRow("****************", "*****************", "*****", "******", "*****", "****************************")

            WriteHtmlHeader1Row("Shear Reinforcement", "blue")

            Dim tSteelTiesRow As MyTables.tSteelTiesRow = Nothing

            ' The upper bound here is Count itself, one past the last zero-based ID. Any ID with
            ' no row throws inside the Try and writes nothing.
            For i = 0 To oRBeam.tSteelTies.Rows.Count
                tSteelTiesRow = oRBeam.tSteelTies.FindByID(i)
                Try

                    ' Ties are labelled "Sagging", matching the fact that shear design runs only
                    ' for sagging sections.
                    WriteHtmlRow("Sagging @" & tSteelTiesRow.Sec, tSteelTiesRow.Legs & "L" & tSteelTiesRow.Dia & "mm" & " @" & tSteelTiesRow.Spa & "c/c", "sp", tSteelTiesRow.Spa, "mm", " ")
                Catch ex As Exception

                End Try
            Next

            ' The table, body and document tags are closed before the file is released, so the
            ' report ends as well-formed HTML.
            HTMLWriteLine("</TABLE>")
            HTMLWriteLine("</BODY>")
            HTMLWriteLine("</HTML>")
            CloseHTMLFile()

        End If

    End Sub


End Class
