' Computes IS 456 Annex F surface crack widths for a beam section at two points, the bottom corner
' and the soffit, and stores them in the caller's Wcr array. When RC.WriteToFile is set, it also
' writes each step as an HTML report row. One steel row from RC.tblSteelMain supplies the bar area
' and diameter. These give the effective depth and a rounded limiting neutral axis depth, which
' feed one average strain that both crack widths share. Wcr must already hold at least two
' elements, and the final report row compares both widths against RC.WcrLimit.
Imports System.Math
Imports AEC.UnitSystems


Partial Public Class RCDesign

#Region "SERVICEABILITY: CRACK WIDTH CALCULATIONS"

    '==============================================================================================================================
    Public Shared Sub ServiceabilityChecks _
    (ByRef RC As RCDesignProperties, ByRef Wcr() As Length)
        '==============================================================================================================================
        Dim Depth As Length = RC.Dg     'Gross Depth
        ' D is reused three times: first it holds dc, then the corner acr, then the side-face acr.
        Dim D As Length                 'Distance used for crack width calculation
        Dim D_dash As Length            'Effective depth
        Dim D_1 As Length               'Dist from compression face to extreme tension fiber
        Dim _Xumax As Length            'max Depth of neutral axis
        Dim Es As Stress = RC.Es
        Dim tblSteelMainRow As MyTables.tblSteelMainRow
        Dim m_bar As Length = RC.bDia
        Dim effCover As Length
        Dim fck As Stress = RC.fck
        Dim WriteToFile As Boolean = RC.WriteToFile
        Dim limitServicabilityCracks As Length = RC.WcrLimit     'Crack width limit

        '==========================================================================================================================
        'Initialise values
        'Flexure check
        Dim b As Length = RC.b
        Dim Ast As Area
        Dim Ag As Area
        Dim Pu As Force
        ' Strain at the level considered, before the tension stiffening term is subtracted.
        Dim eps As Double
        Dim Formula As String
        '==========================================================================================================================
        'Assign values from Datatable to variables
        tblSteelMainRow = RC.tblSteelMain.FindByID(CInt(RC.tblSteelMain.Rows.Count / 2))

        ' Picks the middle row of the steel table; CInt rounds halves to even, so 5 rows give ID 2
        ' and 7 rows give ID 4.
        Ast.Value = tblSteelMainRow.AstP
        ' The bar diameter is read as the two characters starting seven from the end of AstStr,
        ' replacing the RC.bDia value set above; if those characters are not numeric, CDbl throws.
        m_bar.Value = CDbl(Left(Right(tblSteelMainRow.AstStr, 7), 2))
        ' Clear cover plus half the bar, e.g. dc 25 and a 20 bar give 35, so a 500 deep section
        ' gets an effective depth of 465.
        effCover.Value = m_bar.Value / 2 + RC.dc.Value           'Effective Cover

        d_dash.Value = Depth.Value - effCover.Value              'Effective depth


        ''Flexure check
        '' Depth of neutral axis
        _Xumax.Value = Round(XuMax(RC.fy.Value, RC.gs, Es.Value, d_dash.Value), 0)

        Dim WcrOK As Boolean
        If WcrOK = False Then
            'Cl 43.1 of IS 456
            effCover.Value = 0
            ' The cover passed in is zeroed so the strain is taken at the tension face, not at the
            ' steel; 0.0035 is the limiting concrete compressive strain.
            eps = epsilonTwo(0.0035, _Xumax.Value / d_dash.Value, d_dash, effCover)

            ' With the level set at the full depth, the stiffening term uses (Dg - Xu) twice; e.g.
            ' b 300, Dg 500, Xu 200, Ast 1000, Es 200000, d 450 gives
            ' 300*300*300/(3*1000*200000*250) = 0.00018 subtracted from eps.
            D_1.Value = Depth.Value         'Depth from compression face to extreme tension fiber
            D.Value = RC.dc.Value           'Depth of tension reinf fromm extreme tension fiber
            'Ave strain @level
            Dim epsilon_m As Double = Round(eps - (((b.Value * (Depth.Value - _Xumax.Value) * (D_1.Value - _Xumax.Value)) / (3 * Ast.Value * Es.Value * (d_dash.Value - _Xumax.Value)))), 5)
            If WriteToFile = True Then
                WriteHtmlRow("Dist from compression face", "=" & Depth.Value, "a", _
                            D_1.Value, "mm", "a=Dg >> Clause 43.1 & 26.3.2")
                Formula = "= 0.0035 * (1-" & effCover.Value & "/" & d_dash.Value & "-" & _Xumax.Value & "/" & d_dash.Value & ") /" & _Xumax.Value & "/" & d_dash.Value
                WriteHtmlRow("Initial  strain @ level considered", Formula, "e1", _
                            eps, "", " ")
                Formula = "= " & eps & "-((" & b.Value & "*(" & Depth.Value & "-" & _Xumax.Value & ")*(" & D_1.Value & "-" & _Xumax.Value & "))/(3 *" & Ast.Value & "*" & Es.Value & "*(" & d_dash.Value & "-" & _Xumax.Value & ")))"
                WriteHtmlRow("Ave strain @ level considered", Formula, "em", _
                            epsilon_m, "", _
                            "e1 - ((b.Value * (Dg.Value - Xu.Value) * (a.Value - Xu.Value)) / (3 * Ast.Value * Es.Value * (D.Value - Xu.Value)))")
            End If

            'distance of crack from neutral axis
            Dim Hypot As Length

            ' Distance of the bar centre from each face at the corner, e.g. 25 + 20/2 = 35.
            Hypot.Value = RC.dc.Value + m_bar.Value / 2
            ' Diagonal from the corner to the bar centre minus the bar radius gives acr, e.g.
            ' Sqrt(2*35^2) - 10 = 39.5.
            D.Value = Round(Sqrt(2 * (Hypot.Value ^ 2)) - m_bar.Value / 2, 2)

            'Max crack width
            Wcr(0).Value = Round((3 * D.Value * epsilon_m) / (1 + 2 * (D.Value - RC.dc.Value) / (Depth.Value - _Xumax.Value)), 3)
            ' Wcr(0) above is 3*acr*em/(1 + 2*(acr - dc)/(Dg - Xu)); with acr 39.5, dc 25, Dg 500,
            ' Xu 200 the divisor is 1.0967, so em 0.001 gives about 0.108 mm.
            If WriteToFile = True Then
                WriteHtmlRow("Eff cover corner", "=" & RC.dc.Value & "+" & m_bar.Value & "/ 2", "effCover", _
                            Hypot.Value, "mm", _
                            "effCover = dc.Value + m_bar.Value / 2")
                WriteHtmlRow("Dist surface of bar ", "=Sqrt(2 * " & Hypot.Value & "^ 2)-" & m_bar.Value & " / 2", "acr", _
                            D.Value, "mm", _
                            "Sqrt(2 * effCover ^ 2) - m_bar / 2")
                Formula = "=3 *" & D.Value & "*" & epsilon_m & "/ (1 + 2 * (" & D.Value & "-" & RC.dc.Value & ")/(" & Depth.Value & "-" & _Xumax.Value & "))"
                WriteHtmlRow("Crack width at mid span bottom corner", Formula, "Wcr", _
                            Math.Round(Wcr(0).Value, 4), "mm", _
                            " Annex-F of IS 456")
            End If

            ' This overwrites the corner acr, so it must follow Wcr(0) and its report row. With
            ' acr equal to dc, the denominator reduces to 1.
            D.Value = RC.dc.Value   'Dist of side face = Effective cover
            ' Reduces to 3*dc*em, e.g. 3*25*0.001 = 0.075 mm.
            Wcr(1).Value = Round((3 * D.Value * epsilon_m) / (1 + 2 * (D.Value - RC.dc.Value) / (Depth.Value - _Xumax.Value)), 3)
            If WriteToFile = True Then
                WriteHtmlRow("Dist surface of bar", "=" & RC.dc.Value, "dc", _
                            RC.dc.Value, "mm", "= dc")
                Formula = "=3 *" & D.Value & "*" & epsilon_m & "/ (1 + 2 * (" & D.Value & "-" & RC.dc.Value & ")/(" & Depth.Value & "-" & _Xumax.Value & "))"
                WriteHtmlRow("Crack width at mid span soffit", Formula, "Wcr", _
                            Math.Round(Wcr(1).Value, 3), "mm", " Annex-F of IS 456")
            End If

        Else

            If Pu.Value > 0.2 * fck.Value * Ag.Value Then
                MsgBox("Serviceability check OK since " & Pu.Value & "> 0.2 * " & fck.Value & "*" & Ag.Value _
                    & ". No need to be checked Clause 43.2 of IS 456")
            Else
                MsgBox("Serviceability ckecks required since " & Pu.Value & "< 0.2 * " & fck.Value & "*" & Ag.Value _
                & ". Needs to be designed as flexural member Clause 43.2 of IS 456")

            End If
        End If


        If WriteToFile = True Then
            ' The section fails if either position exceeds the limit; this verdict is only
            ' reported when WriteToFile is set, though Wcr is filled either way.
            If Wcr(0).Value > limitServicabilityCracks.Value Or Wcr(1).Value > limitServicabilityCracks.Value Then
                WriteHtmlHeader1Row("The beam FAILS for excessive crack width", _
                "Wcr: >" & limitServicabilityCracks.Value & " " & limitServicabilityCracks.UnitString _
                & "Clause 43.1 & 26.3.2 & Annex F of IS 456")
            Else
                ' Here the second argument is "blue", where the failure row passes clause text
                ' instead.
                WriteHtmlHeader1Row("The crack width is with in limits ", "blue")
            End If
        End If

    End Sub
#End Region

End Class
