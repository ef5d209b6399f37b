' Shared and instance routines of RCDesign for seismic reinforced-concrete work: confining
' reinforcement for columns, shear wall stress, factored earthquake load cases and a seismic
' coefficient. DefineLoadCasesSTAADSeismic emits an analysis input through WriteLine in a fixed
' order: seismic parameters, then seismic load cases, member weights, wind cases, then
' combinations. The combination lines refer to case ids written earlier, so the ids and their
' order must stay in step. eqSeisCoefft builds its coefficient from ImportanceFactor,
' ResponseReductionFactor and the SaByG spectral curve.
Imports AEC.UnitSystems

Partial Public Class RCDesign

#Region "Square Columns 5.3.2 from SP 24"
    ''' <summary>
    ''' Returns Ash through the ByRef argument as 0.09 * s * Dk * fck / fy * (Ag/Ak - 1), unrounded.
    ''' Example: s = 100, Dk = 400, fck = 25, fy = 415 and Ag/Ak = 1.5 give 3600 * 25 / 415 * 0.5 ≈
    ''' 108.4.
    ''' </summary>
    Public Shared Sub sqColSplConfReinfCircular(ByRef Ash As Area, ByVal Spacing As Length, ByVal Ag As Area, ByVal Ak As Area, ByVal fck As Stress, ByVal fy As Stress)
        Dim coreDia As Length
        ' Ak is the core's area, Pi / 4 * Dk^2, so the core diameter Dk comes from it.
        coreDia.value = Math.Sqrt(4 * Ak.value / Math.PI)
        ' When Ag equals Ak the bracket is zero, so Ash is zero, and a smaller Ag makes it
        ' negative.
        Ash.value = 0.09 * Spacing.value * coreDia.value * fck.value / fy.value * ((Ag.value / Ak.value) - 1)
    End Sub

    ''' <summary>
    ''' Uses the longer hoop dimension h in place of the core diameter, with factor 0.18, and rounds
    ''' to a whole number. Example: s = 100, h = 300, fck = 25, fy = 415 and Ag/Ak = 1.2 give 135000
    ''' / 415 * 0.2 ≈ 65.06, so 65.
    ''' </summary>
    Public Shared Function sqColSplConfReinfRectangular(ByVal Spacing As Length, ByVal Ag As Area, ByVal Ak As Area, ByVal fck As Stress, ByVal fy As Stress, ByVal langerDimHoop As Length, ByVal WriteToFile As Boolean) As Area
        Dim Ash As New Area
        Ash.value = Math.Round(0.18 * Spacing.value * langerDimHoop.value * fck.value / fy.value * ((Ag.value / Ak.value) - 1), 0)
        If WriteToFile Then 'write to file
            ' The formula text is built from the raw inputs so the printed row shows how the
            ' rounded Ash was reached.
            Dim word As String = "=0.18 *" & Spacing.value & "*" & langerDimHoop.value & "*" & fck.value & "/" & fy.value & "*(" & Ag.value & "/" & Ak.value & "- 1)"
            WriteHtmlRow("Special confining rebar area", word, "Ash", Ash.value, "mm^2", "7.4.8 IS 13920")
        End If
        Return Ash
    End Function
#End Region

    Public Shared Sub JointsOfFrames()

    End Sub

#Region "13. SHEAR WALLS"
    ''' <summary>
    ''' Computes the nominal shear stress tau = Vu / (Lw * dw) and Asv from 0.87 * fck * zt * dw /
    ''' hw. Both results stay in locals and are not returned.
    ''' </summary>
    Public Shared Sub ShearWalls()
        Dim zt As Double
        Dim dw As Length
        Dim fck As Stress
        Dim hw As Length
        Dim tau As Stress
        Dim Lw As Length
        Dim Vu As Force
        ' Example: Vu = 600000, Lw = 2000 and dw = 200 give tau = 1.5.
        tau.value = Vu.value / (Lw.value * dw.value)
        Dim Asv As Force
        Asv.value = 0.87 * fck.value * zt * dw.value / hw.value
    End Sub
#End Region

    Sub Definisions()

    End Sub

#Region "GENRERATE SEISMIC FORCES"
    'Seismic forces shall be generated for
    '1+1 for In+ve and Out+ve
    Public Shared Sub DefineLoadCasesSTAADSeismic() 'according to code
        ' This header opens the seismic definition, and the parameter line must follow it before
        ' any seismic LOAD block.
        WriteLine("DEFINE 1893 LOAD")
        Dim HazardIntensity As Double
        Dim LDLL, WnLLXMinus, WnLLZPlus, WnLLZMinus, LLLL, DLLL, DLEqLLXPlus, DLEqLLXMinus, DLEqLLZPlus, DLEqLLZMinus, DLWLComXPlus, DLWLComXMinus, DLWLComZPlus, DLWLComZMinus, WLLX, WLLZ, EqLLXPlus, EqLLXMinus, EqLLZPlus, EqLLZMinus, WnLLXPlus As Integer
        ' Load case ids in the order the cases are written: dead and live load, the four seismic
        ' and four wind cases, then the combinations.
        LDLL = 1 : LLLL = 2 : EqLLXPlus = 3 : EqLLXMinus = 4 : EqLLZPlus = 5 : EqLLZMinus = 6
        ' WLLX and WLLZ alias the +X and +Z wind cases, so combinations that list them refer to
        ' cases 7 and 9.
        WnLLXPlus = 7 : WnLLXMinus = 8 : WnLLZPlus = 9 : WnLLZMinus = 10 : WLLX = WnLLXPlus : WLLZ = WnLLZPlus
        DLLL = 11 : DLEqLLXPlus = 12 : DLEqLLXMinus = 13 : DLEqLLZPlus = 14 : DLEqLLZMinus = 15
        DLWLComXPlus = 16 : DLWLComXMinus = 17 : DLWLComZPlus = 18 : DLWLComZMinus = 19
        Dim ZONE, RF, I, SS, ST, DM As Double
        ' As eqSeisCoefft takes them: zone II, reduction factor 3, importance 1.5, hard soil, RC
        ' frame and 5% damping.
        ZONE = 0.1 : RF = 3 : I = 1.5 : SS = 1 : ST = 1 : DM = 0.05
        WriteLine("ZONE " & ZONE & " RF " & RF & " I " & I & " SS " & SS & " ST " & ST & " DM " & DM)
        ' Each seismic case is a LOAD header with its id and title, followed by a direction line
        ' whose sign factor of 1 or -1 reverses the load.
        WriteLine("LOAD " & EqLLXPlus & " LOADTYPE Seismic  TITLE EQ+X")
        WriteLine("1893 LOAD X 1")
        WriteLine("LOAD " & EqLLXMinus & " LOADTYPE Seismic  TITLE EQ-X")
        WriteLine("1893 LOAD X -1")
        WriteLine("LOAD " & EqLLZPlus & " LOADTYPE Seismic  TITLE EQ+Z")
        WriteLine("1893 LOAD Z 1")
        WriteLine("LOAD " & EqLLZMinus & " LOADTYPE Seismic  TITLE EQ-Z")
        WriteLine("1893 LOAD Z -1")

        WriteLine("MEMBER WEIGHT")
        WriteLine("8701 TO 8716 8772 8773 8780  UNI " & 2)
        WriteLine("FLOOR WEIGHT")

#Region "TYPE 1 / PG 52"
        WriteLine("DEFINE WIND LOAD")
        WriteLine("Type 1")
        Dim Pz1, Pz2, Pz3, Pz4, Pz5, Ht1, Ht2, Ht3, Ht4, Ht5 As Double
        Dim YR1, YR2 As Double

        ' The five intensities pair with the five heights in order.
        WriteLine("INT " & Pz1 & " " & Pz2 & " " & Pz3 & " " & Pz4 & " " & Pz5 & " HEIG " & Ht1 & " " & Ht2 & " " & Ht3 & " " & Ht4 & " " & Ht5)

        ' The wind cases follow the seismic pattern: ids 7 to 10, with sign factors 1 and -1 in X
        ' and Z.
        WriteLine("LOAD " & WnLLXPlus & " LOADTYPE Wind  TITLE WL+X")
        ''STATUTORY NOTATION
        WriteLine("WIND LOAD X 1 TYPE 1 YR " & YR1 & " " & YR2)
        WriteLine("LOAD " & WnLLXMinus & " LOADTYPE Wind  TITLE WL-X")
        ''STATUTORY NOTATION
        WriteLine("WIND LOAD X -1 TYPE 1 YR " & YR1 & " " & YR2)
        WriteLine("LOAD " & WnLLZPlus & " LOADTYPE Wind  TITLE WL+Z")
        ''STATUTORY NOTATION
        WriteLine("WIND LOAD Z 1 TYPE 1 YR " & YR1 & " " & YR2)
        WriteLine("LOAD " & WnLLZMinus & " LOADTYPE Wind  TITLE WL-Z")
        ''STATUTORY NOTATION
        WriteLine("WIND LOAD Z -1 TYPE 1 YR " & YR1 & " " & YR2)
#End Region

        ''INFACT ALL BASIC LOAD CASES MUST BE NAMED AND LOADED 
        ''SO THAT NOTATIONAL NAMING CAN PROCEED CONVENIENTLY
        ''ADAPTING LOAD COMBINATIONS TAILOR MADE FOR LOAD CASES NAMED
        ''BOTH DL AND LL AS ONE LOAD CASE EQ.LY NAMED AS GIVEN
        ''BLT DL LL CDL AS PER IS 456  TABLE(18) PG.54
        Dim w1, w2, w3, w4, w5, w6, w7, LLF_WnLsd, F, Q As Double
        LLF_WnLsd = 1.5
        ' Each combination is a header with id and title, then one line of case id and factor
        ' pairs. Here the data line reads "1 1.5 2 1.5 7 1.5 9 1.5".
        WriteLine("LOAD COMB " & DLLL & " " & LLF_WnLsd & " (DL+LL)")
        WriteLine(LDLL & " " & LLF_WnLsd & " " & LLLL & " " & LLF_WnLsd & " " & WLLX & " " & LLF_WnLsd & " " & WLLZ & " " & LLF_WnLsd)
        WriteLine("LOAD COMB " & DLEqLLXPlus & " " & LLF_WnLsd & " (DL+ EQX+ve")
        ' Adds EQ+X, case 3, at 1.5 to dead, live and X wind.
        WriteLine(LDLL & " " & LLF_WnLsd & " " & LLLL & " " & LLF_WnLsd & " " & WLLX & " " & LLF_WnLsd & " " & EqLLXPlus & " " & LLF_WnLsd)
        WriteLine("LOAD COMB " & DLEqLLXMinus & " " & LLF_WnLsd & " (DL+ EQX-ve")
        WriteLine(LDLL & " " & LLF_WnLsd & " " & LLLL & " " & LLF_WnLsd & " " & WLLX & " " & LLF_WnLsd & " " & EqLLXMinus & " " & LLF_WnLsd)
        WriteLine("LOAD COMB " & DLEqLLZPlus & " " & LLF_WnLsd & " (DL+ EQZ+ve")
        WriteLine(LDLL & " " & LLF_WnLsd & " " & LLLL & " " & LLF_WnLsd & " " & WLLX & " " & LLF_WnLsd & " " & EqLLZPlus & " " & LLF_WnLsd)
        WriteLine("LOAD COMB " & DLEqLLZMinus & " " & LLF_WnLsd & " (DL+ EQZ-ve")
        WriteLine(LDLL & " " & LLF_WnLsd & " " & LLLL & " " & LLF_WnLsd & " " & WLLX & " " & LLF_WnLsd & " " & EqLLZMinus & " " & LLF_WnLsd)
        ' Dead, live and wind drop to 0.9 while the seismic case keeps 1.5, as in "1 0.9 2 0.9 7
        ' 0.9 3 1.5".
        Dim ULF_WnLsd As Double = 0.9
        WriteLine("LOAD COMB " & DLWLComXPlus & " " & ULF_WnLsd & " (DL+" & LLF_WnLsd & "EQX+ve")
        WriteLine(LDLL & " " & ULF_WnLsd & " " & LLLL & " " & ULF_WnLsd & " " & WLLX & " " & ULF_WnLsd & " " & EqLLXPlus & " " & LLF_WnLsd)
        WriteLine("LOAD COMB " & DLWLComXMinus & " " & ULF_WnLsd & " (DL+" & LLF_WnLsd & "EQX-ve")
        WriteLine(LDLL & " " & ULF_WnLsd & " " & LLLL & " " & ULF_WnLsd & " " & WLLX & " " & ULF_WnLsd & " " & EqLLXMinus & " " & LLF_WnLsd)
        WriteLine("LOAD COMB " & DLWLComZPlus & " " & ULF_WnLsd & " (DL+" & LLF_WnLsd & "EQZ+ve")
        WriteLine(LDLL & " " & ULF_WnLsd & " " & LLLL & " " & ULF_WnLsd & " " & WLLX & " " & ULF_WnLsd & " " & EqLLZPlus & " " & LLF_WnLsd)
        WriteLine("LOAD COMB " & DLWLComZMinus & " " & ULF_WnLsd & " (DL+" & LLF_WnLsd & "EQZ-ve")
        WriteLine(LDLL & " " & ULF_WnLsd & " " & LLLL & " " & ULF_WnLsd & " " & WLLX & " " & ULF_WnLsd & " " & EqLLZMinus & " " & LLF_WnLsd)

        ' A single factor of 1.2 applies to every load in these combined cases. They take the
        ' ids after the 0.9 combinations.
        Dim CDLF_WnLsd = 1.2
        Dim CDLComXPlus As Integer = 20, CDLComXMinus As Integer = 21, CDLComZPlus As Integer = 22, CDLComZMinus As Integer = 23
        WriteLine("LOAD COMB " & CDLComXPlus & " " & CDLF_WnLsd & " (DL+" & CDLF_WnLsd & "EQX+ve")
        ' Lists both wind cases and one seismic case, as in "1 1.2 2 1.2 7 1.2 9 1.2 3 1.2".
        WriteLine(LDLL & " " & CDLF_WnLsd & " " & LLLL & " " & CDLF_WnLsd & " " & WLLX & " " & CDLF_WnLsd & " " & WLLZ & " " & CDLF_WnLsd & " " & EqLLXPlus & " " & CDLF_WnLsd)
        WriteLine("LOAD COMB " & CDLComXMinus & " " & CDLF_WnLsd & " (DL+" & CDLF_WnLsd & "EQX-ve")
        WriteLine(LDLL & " " & CDLF_WnLsd & " " & LLLL & " " & CDLF_WnLsd & " " & WLLX & " " & CDLF_WnLsd & " " & WLLZ & " " & CDLF_WnLsd & " " & EqLLXMinus & " " & CDLF_WnLsd)
        WriteLine("LOAD COMB " & CDLComZPlus & " " & CDLF_WnLsd & " (DL+" & CDLF_WnLsd & "EQZ+ve")
        WriteLine(LDLL & " " & CDLF_WnLsd & " " & LLLL & " " & CDLF_WnLsd & " " & WLLX & " " & CDLF_WnLsd & " " & WLLZ & " " & CDLF_WnLsd & " " & EqLLZPlus & " " & CDLF_WnLsd)
        WriteLine("LOAD COMB " & CDLComZMinus & " " & CDLF_WnLsd & " (DL+" & CDLF_WnLsd & "EQZ-ve")
        WriteLine(LDLL & " " & CDLF_WnLsd & " " & LLLL & " " & CDLF_WnLsd & " " & WLLX & " " & CDLF_WnLsd & " " & WLLZ & " " & CDLF_WnLsd & " " & EqLLZMinus & " " & CDLF_WnLsd)
    End Sub
#End Region

#Region "EARTHQUAKE LOADS"
    Public Shared Sub eqLoadCases()
        Dim DL, FQ, FEX, FEY, FEZ, IL As Force
        ' Bounds 0 to 6 give seven elements, one per combination below.
        Dim F_W(6) As Force
        ' Each earthquake combination comes in a plus and minus pair because the seismic load can
        ' reverse.
        ' FQ is the square root of the sum of squares of the three directional forces. Example: 3,
        ' 0 and 4 give 5.
        FQ.value = Math.Sqrt(FEX.value ^ 2 + FEY.value ^ 2 + FEZ.value ^ 2)
        F_W(0).value = 1.5 * DL.value + 1.5 * IL.value 'D & L for LLs carried by structure (3.5.1.1)
        ' Example: DL = 100, IL = 50 and FQ = 5 give 225 for index 0, then 186 and 174, 157.5 and
        ' 142.5, 97.5 and 82.5 for the three pairs.
        F_W(1).value = 1.2 * DL.value + 1.2 * IL.value + 1.2 * FQ.value
        F_W(2).value = 1.2 * DL.value + 1.2 * IL.value - 1.2 * FQ.value
        F_W(3).value = 1.5 * DL.value + 1.5 * FQ.value
        F_W(4).value = 1.5 * DL.value - 1.5 * FQ.value
        F_W(5).value = 0.9 * DL.value + 1.5 * FQ.value
        F_W(6).value = 0.9 * DL.value - 1.5 * FQ.value
    End Sub

#Region "2. Design Base Shear"
    ''' <summary>
    ''' Returns 1.5 for true and 1.0 otherwise. IIf yields an Object, which the assignment converts
    ''' to Double.
    ''' </summary>
    Function ImportanceFactor(ByVal IsPublicBuidling As Boolean) As Double
        ImportanceFactor = IIf(IsPublicBuidling, 1.5, 1.0)
    End Function
    ''' <summary>
    ''' Always 3; eqSeisCoefft divides by it.
    ''' </summary>
    Function ResponseReductionFactor() As Double
        ResponseReductionFactor = 3 'Value refer Table 7 for different Cases
    End Function
#Region "Seismic Soefficient"
    'for 5% damping
    Sub eqSeisCoefft()
        ' The coefficient starts from half the zone factor and is then scaled for depth and
        ' low-rise status before it multiplies Qi into Vb.
        Dim Sa_g As Double
        'Soil Type = 1, Medium Soil = 2, Soft 
        Dim Lx, dx, hx As Length
        Dim Importance, ResponseReductionFactoressRat, Tx As Double
        Dim Vb As Force
        Dim IsLowRise As Boolean
        Dim Qi As Double
        ' An untyped two-column table: column 0 holds the zone name and column 1 its factor. Only
        ' row 0 is read below.
        Dim B_W(3, 1)

        B_W(0, 0) = "II"
        B_W(0, 1) = 0.1
        B_W(1, 0) = "III"
        B_W(1, 1) = 0.16
        B_W(2, 0) = "IV"
        B_W(2, 1) = 0.24
        B_W(3, 0) = "V"
        B_W(3, 1) = 0.36

        Importance = ImportanceFactor(True)
        ResponseReductionFactoressRat = ResponseReductionFactor()
        ' On SaByG's first soil branch, t = 0.5 gives 1 / 0.5 = 2, so Sa_g = 0.1 / 2 * (1.5 / 3) *
        ' 2 = 0.05.
        Sa_g = B_W(0, 1) / 2 * (Importance / ResponseReductionFactoressRat) * SaByG(SoilType.HardOrRock, 0.5) 'HardSoil  
        ' Beyond 30 the value is halved; up to 30 it falls linearly as Sa_g * (1 - dx / 60),
        ' meeting the half at dx = 30. Example: dx = 15 gives 0.75 * Sa_g, and dx = 0 leaves it
        ' unchanged.
        Sa_g = IIf(dx.value > 30, Sa_g / 2, Sa_g - Sa_g / 2 * (dx.value / 30))
        ' A low-rise structure takes two thirds of the coefficient.
        Sa_g = IIf(IsLowRise, 2 / 3 * Sa_g, Sa_g)
        Vb.value = Sa_g * Qi
        'Time Period Methode 1
        Tx = 0.075 * Math.Pow(hx.value, 0.75) 'RCC Building Frame
        ' Example: hx = 20 and Lx = 16 give 0.09 * 20 / 4 = 0.45.
        Dim TxWall As Double = 0.09 * hx.value / (Math.Sqrt(Lx.value)) 'RC Shear Wall
    End Sub

#End Region

#End Region
#Region " 4"
    Function WeightageImposedLoads() As Double
        ' Nothing converts to 0 for a Double return.
        Return Nothing
    End Function
#End Region
#Region "Five"
    ''' <summary>
    ''' Each soil branch rises as 1 + 15t from 1 at t = 0 to 2.5 at t = 0.1. It stays flat at 2.5,
    ''' then falls as c / t with c = 1, 1.36 or 1.67, which is about 2.5 at each break. For t
    ''' outside 0 to 4, or a soil value matching no Case, nothing is assigned and the function
    ''' returns 0.
    ''' </summary>
    Function SaByG(ByVal SoilTy As SoilType, ByVal t As Double) As Double
        Select Case SoilTy
            Case 1
                If t >= 0 And t <= 0.1 Then
                    SaByG = 1 + 15 * t
                ElseIf t > 0.1 And t <= 0.4 Then
                    SaByG = 2.5
                ElseIf t > 0.4 And t <= 4 Then
                    SaByG = 1 / t
                End If
            Case 2
                If t >= 0 And t <= 0.1 Then
                    SaByG = 1 + 15 * t
                ElseIf t > 0.1 And t <= 0.55 Then
                    SaByG = 2.5
                ElseIf t > 0.55 And t <= 4 Then
                    SaByG = 1.36 / t
                End If
            Case 3
                If t >= 0 And t <= 0.1 Then
                    SaByG = 1 + 15 * t
                ElseIf t > 0.1 And t <= 0.67 Then
                    SaByG = 2.5
                ElseIf t > 0.67 And t <= 4 Then
                    SaByG = 1.67 / t
                End If
        End Select
    End Function
#End Region
#End Region

#Region "18 Calculatin of Modal Mass"
#End Region
End Class
