' Checks reinforced-concrete sections for shear and for deflection. It writes HTML report rows
' when WriteToFile is set and records tie results as rows in RC.tSteelTies. ShearChecks compares
' the nominal shear stress with the concrete's capacity. It then records minimum ties, deepens a
' slab until the check passes, or passes the excess shear to DesignShearReinforcement to size
' stirrups. DeflectionChecks first compares span/depth with a modified limiting ratio, and only
' when that check fails does it sum the short-term, shrinkage and creep deflections, with
' DeflectionShortTerm filling the moments of inertia that the creep step then reuses. TaaCeeK and
' ModificationFactorsForIgrMsIr are standalone table lookups.
Imports System.Math
Partial Public Class RCDesign

#Region "Shear Force Functions & subs"

    ''' <summary>
    ''' Returns a depth factor from a seven-row table by linear interpolation, held at 1.0 for
    ''' depths of 300 or more and at 1.3 for depths of 150 or less. For d = 260, the pass with i = 2
    ''' matches the 275 to 250 row pair and gives 1.1 - (0.05 / 25) * 10 = 1.08. The factor is
    ''' carried in the value of a Stress, not as a plain number.
    ''' </summary>
    Public Shared Function TaaCeeK(ByVal d As GARDENIA.UnitSystems.Length) As GARDENIA.UnitSystems.Stress
        Dim i As Int32
        Dim X(6, 1) As Double

        'First column is for Section depth; second is K factor for shear Strength
        X(0, 0) = 300.0#
        X(1, 0) = 275.0#
        X(2, 0) = 250.0#
        X(3, 0) = 225.0#
        X(4, 0) = 200.0#
        X(5, 0) = 175.0#
        X(6, 0) = 150.0#

        X(0, 1) = 1.0#
        X(1, 1) = 1.05
        X(2, 1) = 1.1
        X(3, 1) = 1.15
        X(4, 1) = 1.2
        X(5, 1) = 1.25
        X(6, 1) = 1.3

        TaaCeeK = New GARDENIA.UnitSystems.Stress

        ' The end-of-range tests run on each pass but settle the result on the first one. Only
        ' depths strictly between 150 and 300 reach interpolation, which uses the row pair where
        ' upper depth > d >= lower depth.
        For i = 1 To 6
            If d.value >= 300.0# Then
                TaaCeeK.value = X(0, 1)
                Exit For
            ElseIf d.value <= 150.0# Then
                TaaCeeK.value = X(6, 1)
                Exit For
            ElseIf d.value < X(i - 1, 0) And d.value >= X(i, 0) Then
                TaaCeeK.value = X(i, 1) - ((X(i, 1) - X(i - 1, 1)) / (X(i - 1, 0) - X(i, 0))) * (d.value - X(i, 0))
                Exit For
            End If
        Next

    End Function
    ''' <summary>
    ''' Ends in one of four ways: a FAIL row when tv exceeds the maximum stress; a "Min" row using
    ''' the caller's Legs, s_bar and Sv when the concrete alone is enough; a reported deeper slab,
    ''' which adds no row; or stirrups designed from the shear the concrete cannot carry.
    ''' </summary>
    Public Shared Sub ShearChecks(ByRef RC As RCDesignProperties, ByVal Section As String, ByVal MaxSF As Double, ByRef tSteelTies As MyTables.tSteelTiesDataTable, ByVal gl As Double, ByVal fck As GARDENIA.UnitSystems.Stress, ByVal pt As GARDENIA.UnitSystems.Percentage, ByVal b As GARDENIA.UnitSystems.Length, ByVal de As GARDENIA.UnitSystems.Length, ByVal dc As GARDENIA.UnitSystems.Length, ByVal fys As GARDENIA.UnitSystems.Stress, ByVal m_bar As GARDENIA.UnitSystems.Length, ByVal s_bar As GARDENIA.UnitSystems.Length, ByRef Sv As GARDENIA.UnitSystems.Length, ByVal minSv As GARDENIA.UnitSystems.Length, ByRef Legs As Int32, ByVal IsBentUp As Boolean, ByVal inSys As GARDENIA.UnitSystems.UnitSystem, ByVal outSys As GARDENIA.UnitSystems.UnitSystem, ByVal IsItSlab As Boolean, ByVal WriteToFile As Boolean)

        Dim newDg As GARDENIA.UnitSystems.Length

        Dim Vu As GARDENIA.UnitSystems.Force 'Shear force
        Dim tv As GARDENIA.UnitSystems.Stress 'Shear Stress
        Vu.value = MaxSF
        Vu.value = Round(Vu.value, 0)
        ' Nominal shear stress Vu / (b * de), rounded to three places; for example, Vu = 150000, b
        ' = 300 and de = 450 give 1.111.
        tv.value = Round(Vu.value / (b.value * de.value), 3)
        If WriteToFile Then WriteHtmlRow("Shear Force factored", "=" & Vu.value, "Vu", Round(Vu.value, 0), Vu.UnitString, "cl 40 IS 456")
        If WriteToFile Then WriteHtmlRow("Shear Stress", "", "tv", Round(tv.value, 3), tv.UnitString, "")
        Dim TaCeeVal As GARDENIA.UnitSystems.Stress
        TaCeeVal = TaCee(fck, pt.value, WriteToFile, IsItSlab, inSys, outSys)
        ' Rounding to three places matches tv, so the comparisons below work at the same
        ' precision.
        TaCeeVal.value = Round(TaCeeVal.value, 3)
        Dim TaCeeMaxVal As GARDENIA.UnitSystems.Stress
        TaCeeMaxVal = TaCeeMax(fck, False, inSys, outSys)
        ' The section gets a FAIL row, with or without a report, and no further design is done.
        If tv.value > TaCeeMaxVal.value Then
            If WriteToFile Then
                WriteHtmlHeader1Row("Shear stress " & Round(tv.value, 2) & " can not exceed " & TaCeeMaxVal.value, "red")
            End If
            RC.tSteelTies.AddtSteelTiesRow(Section, 0.0, 0.0, 0.0, "FAIL")
            Exit Sub
        End If
        ' When tv equals TaCeeVal, control goes to the Else, and no shear design is done.
        If TaCeeVal.value < tv.value Then
            If WriteToFile Then WriteHtmlHeader1Row("Shear reinforcement required since" & TaCeeVal.value & "<" & tv.value, "blue")
            If IsItSlab Then

                ' Each pass grows de by 10 percent of its current value, so the growth compounds.
                ' If Vu / b is 60, de = 100 and TaCeeVal = 0.5, then de becomes 110 (tv 0.545) and
                ' then 121 (tv 0.496), and the loop stops.
                While tv.value >= TaCeeVal.value
                    de.value = de.value + de.value * 0.1
                    tv.value = Round(Vu.value / (b.value * de.value), 3)
                    If tv.value < TaCeeVal.value Then Exit While
                End While

                ' Rebuilds the gross depth from the enlarged effective depth plus half the main
                ' bar diameter and the cover to the bar centre.
                newDg.value = de.value + 0.5 * m_bar.value + dc.value
                If WriteToFile Then WriteHtmlHeader1Row("With increase in gross depth to: " & newDg.value & " Shear strength passes", "blue")
                tv.value = Round(Vu.value / (b.value * de.value), 3)
                If WriteToFile Then WriteHtmlRow("Shear strength short span revised", "=" & Vu.value & "* 10 ^ 3 / (" & b.value & "*" & de.value & " * 10 ^ 6)", "tv", tv.value, "N/mm^2", "Vuy * 10 ^ 3 / (Ly * de * 10 ^ 6)")
                If WriteToFile Then WriteHtmlRow("Revised Gross Depth", "", "Dg", Round(newDg.value * 10, 0) / 10, "mm", "")
                If WriteToFile Then WriteHtmlHeader1Row("Shear check passed" & Round(TaCeeVal.value) & ">" & Round(tv.value), "blue")
            Else
                Dim Vus As GARDENIA.UnitSystems.Force
                ' Only the shear beyond the concrete's capacity, tv above TaCeeVal acting over b *
                ' de, is passed on for stirrups to carry.
                Vus.value = (Vu.value - (TaCeeVal.value * b.value * de.value))
                DesignShearReinforcement(RC, Section, Vus, tSteelTies, fys, de, s_bar, Sv, minSv, Legs, IsBentUp, WriteToFile)
                ' Sv is ByRef in DesignShearReinforcement, so the spacing reported here is the one
                ' that method chose.
                If WriteToFile Then WriteHtmlRow("Stirrups Provided", "#" & s_bar.value & "@" & Round(Sv.value, 0) & " " & Sv.UnitString & " c/c", "", "", "", "")
            End If
        Else
            If WriteToFile Then WriteHtmlHeader1Row("NO shear design reqd" & Round(TaCeeVal.value) & ">" & Round(tv.value), "blue")
            ' When the concrete carries the shear, the row records whatever Legs, s_bar and Sv the
            ' caller passed in.
            RC.tSteelTies.AddtSteelTiesRow(Section, Legs, s_bar.value, Sv.value, "Min")
        End If
    End Sub
    ''' <summary>
    ''' Sizes vertical stirrups for the shear Vus, writes one row to RC.tSteelTies, and returns the
    ''' spacing through Sv and the leg count through Legs, both ByRef.
    ''' </summary>
    Public Shared Sub DesignShearReinforcement(ByRef RC As RCDesignProperties, ByVal Section As String, ByVal Vus As GARDENIA.UnitSystems.Force, ByRef tSteelTies As MyTables.tSteelTiesDataTable, ByVal fys As GARDENIA.UnitSystems.Stress, ByVal de As GARDENIA.UnitSystems.Length, ByVal s_bar As GARDENIA.UnitSystems.Length, ByRef Sv As GARDENIA.UnitSystems.Length, ByVal minSv As GARDENIA.UnitSystems.Length, ByRef Legs As Int32, ByVal IsBentUp As Boolean, ByVal WriteToFile As Boolean)
        'shear for vertical stirrups
        Dim pi As Double = Atan(1.0#)
        Dim Asv As GARDENIA.UnitSystems.Area
        Dim TieCircR As Double

        If Not IsBentUp Then
            ' 4 * Atan(1) is pi, so this is Legs * pi * s_bar^2 / 4. Two legs of 8 give 2 * pi *
            ' 64 / 4 = 100.5, which rounds to 101.
            Asv.value = Round(Legs * 4 * Atan(1.0#) * s_bar.value ^ 2 / 4, 0)
            Dim RCasting As GARDENIA.UnitSystems.Length = RC.maxSp
            TieCircR = RCasting.value
            ' Spacing from 0.87 * fys * Asv * de / Vus. For fys = 415, Asv = 101, de = 450 and Vus
            ' = 50000, this gives about 328. The result is then capped at RC.maxSp.
            Sv.value = Round(0.87 * fys.value * Asv.value * de.value / Vus.value, 0)
            If Sv.value > (TieCircR) Then Sv.value = TieCircR
            ' A zero or negative Vus gives a spacing that is not positive, and the section is
            ' recorded as FAIL with zeros.
            If Sv.value > 0.0# Then
                If Sv.value >= minSv.value Then
                    RC.tSteelTies.AddtSteelTiesRow(Section, Legs, s_bar.value, Sv.value, "Design")
                Else
                    ' Adds one leg per pass. After 8 legs, the bar size grows by 2 and the count
                    ' restarts at 2 legs. The loop repeats until the spacing rises above minSv.
                    ' The RC.maxSp cap is not applied again inside this loop.
                    Do
                        Legs = Legs + 1
                        If Legs > 8 Then
                            s_bar.value = s_bar.value + 2
                            Legs = 2
                        End If
                        Asv.value = Round((Legs) * 4 * Atan(1.0#) * s_bar.value ^ 2 / 4, 0)
                        Sv.value = Round(0.87 * fys.value * Asv.value * de.value / Vus.value, 0)
                        ' The loop needs Sv strictly above minSv, while the first test accepts a
                        ' spacing equal to minSv.
                        If Sv.value > minSv.value Then
                            Exit Do
                        End If
                    Loop
                    RC.tSteelTies.AddtSteelTiesRow(Section, Legs, s_bar.value, Sv.value, "Design")
                    If WriteToFile Then
                        Asv.value = Round(2 * 4 * Atan(1.0#) * s_bar.value ^ 2 / 4, 0)
                        WriteHtmlRow("Area of 2 legs", "2*PI*d^2/4 ", "Sv", Asv.value, "mm", "")
                        WriteHtmlRow("Tie Spacing", "=0.87*" & fys.value & "*" & Asv.value & "*" & de.value & "/" & Vus.value, "Sv", Sv.value, "mm", "")
                    End If
                End If
            Else
                RC.tSteelTies.AddtSteelTiesRow(Section, 0.0, 0.0, 0.0, "FAIL")
            End If
            ' Reports the final leg count in every non-bent-up outcome, including FAIL.
            If WriteToFile Then WriteHtmlRow("Tie Legs", "", "legs", Legs, "nr", "")
        Else
            'shear for bent up
            Vus.value = 0.87 * fys.value * Asv.value * de.value / Sv.value * (Sin(pi) + Cos(pi))
            Vus.value = 0.87 * fys.value * Asv.value * (Sin(pi))
        End If
    End Sub
    Public Sub TorsionalChecks()
    End Sub
#End Region

#Region "Deflection Sub"
    Public Shared Sub DeflectionChecks(ByRef oRBeam As RCDesignProperties, _
                                ByVal L As GARDENIA.UnitSystems.Length, _
                                ByVal d As GARDENIA.UnitSystems.Length, _
                                ByVal bw As GARDENIA.UnitSystems.Length, _
                                ByVal bf As GARDENIA.UnitSystems.Length, _
                                ByVal dc As GARDENIA.UnitSystems.Length, _
                                ByVal Dg As GARDENIA.UnitSystems.Length, _
                                ByVal Xu As GARDENIA.UnitSystems.Length, _
                                ByVal AsReq As GARDENIA.UnitSystems.Area, _
                                ByVal AsProv As GARDENIA.UnitSystems.Area, _
                                ByVal Asc As GARDENIA.UnitSystems.Area, _
                                ByVal Ms As GARDENIA.UnitSystems.Moment, _
                                ByVal MomCon As Double, _
                                ByVal fck As GARDENIA.UnitSystems.Stress, _
                                ByVal fs As GARDENIA.UnitSystems.Stress, _
                                ByVal fy As GARDENIA.UnitSystems.Stress, _
                                ByVal Es As GARDENIA.UnitSystems.Stress, _
                                ByVal Ec As GARDENIA.UnitSystems.Stress, _
                                ByVal LimitL As GARDENIA.UnitSystems.Length, _
                                ByVal CreepCoeft As Double, _
                                ByVal BeamTy As BeamType, _
                                ByVal IsSlab As Boolean, _
                                ByVal IsTwoWay As Boolean, _
                                ByVal inSys As GARDENIA.UnitSystems.UnitSystem, _
                                ByVal outSys As GARDENIA.UnitSystems.UnitSystem, _
                                ByVal WriteToFile As Boolean)
        'Span/Effective depth
        Dim Deflect As GARDENIA.UnitSystems.Length
        Dim DeflectShortT As GARDENIA.UnitSystems.Length, DeflectShrinkage As GARDENIA.UnitSystems.Length, DeflectCreep As GARDENIA.UnitSystems.Length
        ' Actual span to effective depth ratio, tested against the limiting ratio LdFR built
        ' below.
        Dim SpanDeffRatio As Double = L.value / d.value
        Dim IntpRef As String = ""
        Dim CodeRef As String = Nothing
        'modification variables
        Dim modFactor1 As Double
        Dim modFactor2 As Double
        Dim modFactor3 As Double
        Dim Pt As Double
        Dim dr As Double
        ' Creep deflection is worked out on the whole service moment, taken as permanent, so its
        ' factor on the moment constant is 1.
        Dim fcu1 As Double = 1
        Dim fsr As GARDENIA.UnitSystems.Stress
        Dim Igr, Itr, Ir, Ieff As GARDENIA.UnitSystems.MomentOfInertia
        Dim Mr As GARDENIA.UnitSystems.Moment

        fsr = New GARDENIA.UnitSystems.Stress
        Igr = New GARDENIA.UnitSystems.MomentOfInertia
        Itr = New GARDENIA.UnitSystems.MomentOfInertia
        Ir = New GARDENIA.UnitSystems.MomentOfInertia
        Ieff = New GARDENIA.UnitSystems.MomentOfInertia
        Mr = New GARDENIA.UnitSystems.Moment
        DeflectShortT = New GARDENIA.UnitSystems.Length
        DeflectShrinkage = New GARDENIA.UnitSystems.Length
        DeflectCreep = New GARDENIA.UnitSystems.Length

        '1) find Leff/d for relavant beam type = 35, 30 ,25 ....
        Dim LdFR As Double
        ' Only beams take this branch. Slabs reach the Else, where one-way slabs get slab limits
        ' and two-way slabs leave LdFR at 0, so the ratio check below fails and the full
        ' deflection calculation runs.
        If Not IsSlab Then

            ' A BeamTy outside these four cases leaves LdFR at 0, which sends the beam to the full
            ' deflection calculation.
            Select Case BeamTy
                Case BeamType.Cantilever
                    LdFR = 7
                    If WriteToFile Then WriteHtmlRow("Cantilever", "Span/effDepth Ratio", "L/d", LdFR, "", GetCodeRef(oRBeam, CodeRef, "DeflectionChecks") & "(from GenSpecs)")
                Case BeamType.SimplySupported
                    LdFR = 20
                    If WriteToFile Then WriteHtmlRow("SimplySupported", "Span/effDepth Ratio", "L/d", LdFR, "", GetCodeRef(oRBeam, CodeRef, "DeflectionChecks") & "(from GenSpecs)")
                Case BeamType.ContinuousOneEnd
                    LdFR = 26
                    If WriteToFile Then WriteHtmlRow("Continuous one end", "Span/effDepth Ratio", "L/d", LdFR, "", GetCodeRef(oRBeam, CodeRef, "DeflectionChecks") & "(from GenSpecs)")
                Case BeamType.ContinuousBothEnds
                    LdFR = 26
                    If WriteToFile Then WriteHtmlRow("Continuous both ends", "Span/effDepth Ratio", "L/d", LdFR, "", GetCodeRef(oRBeam, CodeRef, "DeflectionChecks") & "(from GenSpecs)")
            End Select
            ' LimitL is brought into L's unit so that the ratio on the next line compares like
            ' with like.
            If LimitL.Unit <> L.Unit Then LimitL = GARDENIA.UnitSystems.ConvertLength(LimitL.value, LimitL.Unit, L.Unit, inSys, outSys)
            ' Spans longer than LimitL reduce the basic ratio in proportion; for example, LdFR =
            ' 20, LimitL = 10 and L = 12 give 16.67.
            LdFR = IIf(L.value > LimitL.value, LdFR * LimitL.value / L.value, LdFR)
            ' Steel service stress is 0.58 fy, reduced by the ratio of required to provided steel.
            ' This writes into fs, which is passed in ByVal.
            fs.value = Round(0.58 * fy.value * AsReq.value / AsProv.value, 2)
            Pt = Round(100 * AsProv.value / (bw.value * d.value), 3)
            ' Tension-steel factor, capped at 2.0. For fy = 415 with AsReq equal to AsProv, fs =
            ' 240.7, and with Pt = 1 the denominator is 0.225 + 0.775 + 0 = 1.0, giving 1.000. Pt
            ' must be positive for the log.
            modFactor1 = IIf(1 / (0.225 + 0.00322 * fs.value + 0.625 * Log10(Pt)) < 2.0#, 1 / (0.225 + 0.00322 * fs.value + 0.625 * Log10(Pt)), 2.0#)
            modFactor1 = Round(modFactor1, 3)

            If WriteToFile Then WriteHtmlRow("Tension Steel % modification factor", "=1 / (0.225 + 0.00322 * " & fs.value & "+ 0.625 * Log10(" & Pt & "))", "F1", Format(modFactor1, "##,##0.000"), "", "Limited to 2.0")
            'modification1 for Design by BS8110 
            If IntpRef = "BS8110" Then
                fs.value = 0.625 * fy.value * AsReq.value / AsProv.value / dr
                modFactor1 = Round(0.55 + (477 - fs.value) / (120 * (0.9 + Ms.value / (bw.value * d.value ^ 2))), 3)
            End If

            '2)Compre steel
            Dim Pcc As Double
            Pcc = 100 * Asc.value / (bw.value * d.value)
            ' Compression-steel factor, clamped to the range 1.0 to 1.5. With Pcc = 0.5, it is 0.8
            ' / 0.775 = 1.032. With no compression steel, it is 0 before the clamp and 1.0 after
            ' it.
            modFactor2 = Round(1.6 * Pcc / (Pcc + 0.275), 3)
            If modFactor2 < 1.0# Then
                modFactor2 = 1.0#
            ElseIf modFactor2 > 1.5 Then
                modFactor2 = 1.5
            End If
            If WriteToFile Then WriteHtmlRow("Compression Steel % factor", "=1.6 *" & Pcc & "/ (" & Pcc & " + 0.275)", "F2", Round(modFactor2, 2), "", "Range 1.0 to 1.5")
            '3)Flanged
            modFactor3 = Round((0.8 + 2 / 7 * (bw.value / bf.value - 0.3)), 3)
            If WriteToFile Then
                WriteHtmlRow("Flange modification factor", "=0.8 + 2 / 7 * (" & bw.value & "/" & bf.value & "- 0.3)", "F3", Round(modFactor3, 2), "", "")
                WriteHtmlRow("Calculated modification factor", "=" & LdFR & "*" & modFactor1 & "*" & modFactor2 & "*" & modFactor3, "S/d", Round(LdFR * modFactor1 * modFactor2 * modFactor3, 2), "", "Computed final span/eff d ratio")
            End If
            ' The limiting ratio is the basic ratio, already reduced for long spans, multiplied by
            ' all three factors.
            LdFR = LdFR * modFactor1 * modFactor2 * modFactor3
        Else
            ' One-way slabs get basic ratios only, with no steel or flange factors.
            If IsSlab And Not IsTwoWay Then
                Select Case BeamTy
                    Case BeamType.Cantilever
                        LdFR = 7
                    Case BeamType.SimplySupported
                        LdFR = 35
                    Case BeamType.ContinuousOneEnd
                        LdFR = 35
                    Case BeamType.ContinuousBothEnds
                        LdFR = 40
                End Select
                'One Way slabs
                If fy.value >= 415 Then
                    ' For fy of 415 or more, the ratio is reduced by 0.8; for example, a slab
                    ' continuous at both ends goes from 40 to 32.
                    LdFR = LdFR * 0.8
                End If
            End If
        End If
        ' A ratio that is strictly inside the limit passes without any deflection being
        ' calculated.
        If SpanDeffRatio < LdFR Then
            If WriteToFile Then WriteHtmlHeader1Row("Span/Deff ratio in limits", "blue")
        Else
            ' DeflectionShortTerm is called first, because Igr, Itr and Ir are filled through it
            ' ByRef and then passed to DeflectionCreep.
            DeflectShortT = DeflectionShortTerm(bf, d, dc, Dg, bw, Xu, Asc, AsProv, Igr, Itr, Ir, Ieff, Es, Ec, fck, fsr, Ms, Mr, MomCon, inSys, outSys, WriteToFile)
            DeflectShrinkage = DeflectionShrinkage(L, bw, d, dc, AsProv, Asc, BeamTy, WriteToFile)
            'Creep for long term loads
            DeflectCreep = DeflectionCreep(CreepCoeft, fcu1, MomCon, bw, d, dc, Dg, bw, Igr, Itr, Ir, Ieff, Es, Ec, Asc, AsProv, inSys, outSys, WriteToFile)
            Deflect.value = DeflectShortT.value + DeflectShrinkage.value + DeflectCreep.value
            ' The total takes the unit of the short-term deflection, which is the unit of d.
            Deflect.Unit = DeflectShortT.Unit
            Deflect.UnitString = DeflectShortT.UnitString
            If WriteToFile Then WriteHtmlRow("Calculated deflections", "=" & DeflectShortT.value & "+" & DeflectShrinkage.value & "+" & DeflectCreep.value, "alpha", Round(Deflect.value, 3), "", "Deflectio ndue to short term, shrinkage and creep")
            ' The total is compared with span / 250. Without a report, a message box is shown
            ' instead, and no row is written either way.
            If Deflect.value > (L.value / 250.0#) Then
                If WriteToFile Then
                    WriteHtmlHeader1Row("Deflection FALIED Limits crossed " & L.value & "/250 clause 42 & 23.2 of IS 456", "red")
                Else
                    MsgBox("Deflection limits are crossed beyond L/250 and section needs to be modified ")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Base-10 log as the natural log of X divided by the natural log of 10. The parameter is
    ''' untyped, so the call is late-bound. Math.Log gives negative infinity for 0 and NaN for
    ''' negative input.
    ''' </summary>
    Public Shared Function Log10(ByVal X) As Object
        Return Log(X) / Log(10)
    End Function

#End Region

#Region "Public, Static, Shared Functions"

    ''' <summary>
    ''' Finds fcr and the moments of inertia, derives the cracking moment and the effective moment
    ''' of inertia, and returns MomCon / (Ec * Ieff) in the unit of d.
    ''' </summary>
    Public Shared Function DeflectionShortTerm(ByVal bf As GARDENIA.UnitSystems.Length, ByVal d As GARDENIA.UnitSystems.Length, ByVal dc As GARDENIA.UnitSystems.Length, ByVal Dg As GARDENIA.UnitSystems.Length, ByVal bw As GARDENIA.UnitSystems.Length, ByVal Xu As GARDENIA.UnitSystems.Length, ByVal Asc As GARDENIA.UnitSystems.Area, ByVal Ast As GARDENIA.UnitSystems.Area, ByRef Igr As GARDENIA.UnitSystems.MomentOfInertia, ByRef Itr As GARDENIA.UnitSystems.MomentOfInertia, ByRef Ir As GARDENIA.UnitSystems.MomentOfInertia, ByVal Ieff As GARDENIA.UnitSystems.MomentOfInertia, ByVal Es As GARDENIA.UnitSystems.Stress, ByVal Ec As GARDENIA.UnitSystems.Stress, ByVal fck As GARDENIA.UnitSystems.Stress, ByVal fcr As GARDENIA.UnitSystems.Stress, ByVal Ms As GARDENIA.UnitSystems.Moment, ByVal Mr As GARDENIA.UnitSystems.Moment, ByVal MomCon As Double, ByVal inSys As GARDENIA.UnitSystems.UnitSystem, ByVal outSys As GARDENIA.UnitSystems.UnitSystem, ByVal WriteToFile As Boolean) As GARDENIA.UnitSystems.Length
        Dim tempI As GARDENIA.UnitSystems.Length
        Dim appS As String
        Dim Xur As GARDENIA.UnitSystems.Length
        Dim ZR As GARDENIA.UnitSystems.Length
        'Variables used to calculate deflection-short term
        fcr = effCeeAar(fck, inSys, outSys, WriteToFile)
        MomentsOfInertiaTypes(Igr, Itr, Ir, Es, Ec, bw, d, dc, Xu, Asc, Ast, inSys, outSys, WriteToFile)
        ' Cracking moment from fcr * Igr divided by half of (d + dc). It is then converted using
        ' fcr's force and length units.
        Mr.value = fcr.value * Igr.value / ((d.value + dc.value) / 2.0#)
        Mr = GARDENIA.UnitSystems.ConvertMoment(Mr.value, fcr.UnitForce, fcr.UnitLength, fcr.UnitForce, fcr.UnitLength, inSys, outSys)

        If WriteToFile Then WriteHtmlRow("Cracking moment", "=" & fcr.value & "*" & Igr.value & "/ ((" & d.value & "+" & dc.value & ") / 2)", "Mr", Round(Mr.value, 0), "", "")
        Xur.value = Xu.value
        ' Lever arm z = d - x / 3, using the neutral-axis depth Xu.
        ZR.value = d.value - Xur.value / 3
        ' For example, Mr / Ms = 0.5, z / d = 0.9, x / d = 0.3 and bw / bf = 1 give a divisor of
        ' 1.2 - 0.315 = 0.885, so Ieff is about 1.13 Ir. A zero Ms gives a divide by zero.
        Ieff.value = Ir.value / (1.2 - Mr.value / Ms.value * (ZR.value / d.value) * (1.0# - Xur.value / d.value) * (bw.value / bf.value))
        ' MomCon already holds everything in the deflection except the stiffness Ec * Ieff.
        tempI.value = MomCon / (Ec.value * Ieff.value)
        tempI.Unit = d.Unit
        tempI.UnitString = d.UnitString
        If WriteToFile Then
            appS = "=" & Ir.value & "/ (1.2 - (" & Mr.value & "/" & Ms.value & ") * (" & ZR.value & "/" & d.value & ") * (1 - " & Xur.value & " /" & d.value & ") * (" & bw.value & "/" & bf.value & "))"
            WriteHtmlRow("Cracking moment", appS, "Ieff", Round(Ieff.value, 0), Mr.UnitString, "Ir/ (1.2 - (Mr/Ms) * (z/d) * (1 - x/d) * (bw/bf))")
            WriteHtmlRow("Deflection short term", "=" & MomCon & "/ (" & Ec.value & "*" & Ieff.value & ")", "as", Round(tempI.value, 3), d.UnitString, "= MomCon / (Ec.Value * Ieff.Value)")
        End If
        Return tempI
    End Function
    ''' <summary>
    ''' Blends the average of X1 and X2 with X0, weighted by a factor looked up from the ratio (M1 +
    ''' M2) / (MF1 + MF2).
    ''' </summary>
    Public Shared Function ModificationFactorsForIgrMsIr(ByVal X1 As Double, ByVal X2 As Double, ByVal X0 As Double, ByVal M1 As GARDENIA.UnitSystems.Moment, ByVal M2 As GARDENIA.UnitSystems.Moment, ByVal MF1 As GARDENIA.UnitSystems.Moment, ByVal MF2 As GARDENIA.UnitSystems.Moment) As Double
        Dim i As Int32
        Dim DxP As Double
        Dim MRR As Double
        Dim modiFactorIgrMsIrFactor As Double
        Dim modiFactorIgrMsAndIr(9, 1) As Double
        'value inside Brackets represent Moment Ratios
        modiFactorIgrMsAndIr(0, 0) = 0.5 : modiFactorIgrMsAndIr(0, 1) = 0.0
        modiFactorIgrMsAndIr(1, 0) = 0.6 : modiFactorIgrMsAndIr(1, 1) = 0.03
        modiFactorIgrMsAndIr(2, 0) = 0.7 : modiFactorIgrMsAndIr(2, 1) = 0.08
        modiFactorIgrMsAndIr(3, 0) = 0.8 : modiFactorIgrMsAndIr(3, 1) = 0.16
        modiFactorIgrMsAndIr(4, 0) = 0.9 : modiFactorIgrMsAndIr(4, 1) = 0.3
        modiFactorIgrMsAndIr(5, 0) = 1.0 : modiFactorIgrMsAndIr(5, 1) = 0.5
        modiFactorIgrMsAndIr(6, 0) = 1.1 : modiFactorIgrMsAndIr(6, 1) = 0.73
        modiFactorIgrMsAndIr(7, 0) = 1.2 : modiFactorIgrMsAndIr(7, 1) = 0.91
        modiFactorIgrMsAndIr(8, 0) = 1.3 : modiFactorIgrMsAndIr(8, 1) = 0.97
        modiFactorIgrMsAndIr(9, 0) = 1.4 : modiFactorIgrMsAndIr(9, 1) = 1.0

        ' The ratio is rounded to one decimal place, so it normally falls on a table row. It is
        ' held at 0 below 0.5 and at 1.0 from 1.4 upward.
        MRR = Round((M1.value + M2.value) / (MF1.value + MF2.value), 1)
        If MRR <= modiFactorIgrMsAndIr(0, 0) Then
            DxP = modiFactorIgrMsAndIr(0, 1)
        End If
        If MRR >= modiFactorIgrMsAndIr(9, 0) Then
            DxP = modiFactorIgrMsAndIr(9, 1)
        End If
        If MRR > modiFactorIgrMsAndIr(0, 0) And MRR < modiFactorIgrMsAndIr(9, 0) Then
            ' This is a step lookup, not interpolation: DxP takes the last row whose ratio is
            ' at or below MRR. MRR 0.75 gives 0.08, and MRR 0.8 gives 0.16.
            For i = 0 To 9
                If (MRR >= modiFactorIgrMsAndIr(i, 0)) Then
                    DxP = modiFactorIgrMsAndIr(i, 1)
                End If
            Next
        End If
        ' With DxP = 0.5 (ratio 1.0), X1 = X2 = 100 and X0 = 200, the result is 0.5 * 100 + 0.5 *
        ' 200 = 150. A DxP of 0 returns X0 unchanged.
        modiFactorIgrMsIrFactor = DxP * (X1 + X2) / 2.0 + (1 - DxP) * X0
        ModificationFactorsForIgrMsIr = modiFactorIgrMsIrFactor
    End Function
#End Region
End Class
