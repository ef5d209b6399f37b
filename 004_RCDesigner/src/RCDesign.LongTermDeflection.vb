' Computes the long-term deflection terms of a reinforced concrete beam (shrinkage and creep), the
' section moments of inertia they need, and the span slenderness limits. DeflectionCreep depends
' on MomentsOfInteriaCrackedSection writing its result back through the ByRef Ir. It calls that
' routine twice, once with a creep-reduced modulus and once with the short-term modulus, and takes
' the difference of the two deflections. Results are returned in the unit of d without conversion.
' When WriteToFile is True, each step also writes a row holding its label, formula, symbol and
' value through WriteHtmlRow.
Imports DateBase.DB
Imports RCBeam
Imports AEC.UnitSystems

Partial Public Class RCDesign

    ''' <summary>
    ''' Shrinkage deflection is k3 * Scs * L^2, where the curvature Scs comes from a steel constant
    ''' k4 and a fixed shrinkage strain. Example: Pt=0.5, Pc=0 and a simply supported span give k4 =
    ''' 0.72*0.5/Sqrt(0.5) = 0.509. With d=450 and dc=50, Scs = 0.509*0.0003/500 = 3.05e-7, so
    ''' L=5000 gives acs = 0.125*3.05e-7*5000^2, about 0.95.
    ''' </summary>
    Public Shared Function DeflectionShrinkage(ByVal L As Length, _
                                              ByVal b As Length, _
                                              ByVal d As Length, _
                                              ByVal dc As Length, _
                                              ByVal Ast As Area, _
                                              ByVal Asc As Area, _
                                              ByVal BeamTy As BeamType, _
                                              ByVal WriteToFile As Boolean) As Length
        Dim ecs As Double
        Dim Scs As Double

        ' Pt and Pc are percentages of b*d here, so the k4 threshold below is in percent. The
        ' moment of inertia routines further down use plain ratios instead.
        Dim Pt As Double = 100 * Ast.value / (b.value * d.value)
        Dim Pc As Double = 100 * Asc.value / (b.value * d.value)

        Dim k3 As Double
        ' A BeamTy that matches none of these cases leaves k3 at 0, which makes the returned
        ' deflection zero.
        Select Case BeamTy
            Case RCDesign.BeamType.Cantilever
                k3 = 0.5
            Case RCDesign.BeamType.SimplySupported
                k3 = 0.125
            Case RCDesign.BeamType.ContinuousOneEnd
                k3 = 0.086
            Case RCDesign.BeamType.ContinuousBothEnds
                k3 = 0.063
        End Select

        Dim k4 As Double

        If WriteToFile Then WriteHtmlRow("Support Condition Constant", "As per code Annex-C", "k3", k3, , " ")

        ' A difference below 1 percent takes the 0.72 factor, and exactly 1 or more takes 0.65. A
        ' Pt of zero divides by Sqrt(0) and gives a non-finite Double.
        If (Pt - Pc) < 1 Then
            k4 = 0.72 * (Pt - Pc) / Math.Sqrt(Pt)
            If WriteToFile Then WriteHtmlRow("Steel based Constant", _
                                            "=0.72*(" & Pt & "-" & Pc & ")/Sqrt(" & Pt & ")", _
                                            "k4", k4, , _
                                           "= 0.72 * (Pt - Pc) / Sqrt(Pt)")
        Else
            k4 = 0.65 * (Pt - Pc) / Math.Sqrt(Pt)
            If WriteToFile Then WriteHtmlRow("Steel based Constant", _
                                            "=0.65*(" & Pt & "-" & Pc & ")/Math.Sqrt(" & Pt & ")", _
                                            "k4", k4, , _
                                            "= 0.65 * (Pt - Pc) / Sqrt(Pt)")
        End If

        ecs = 0.0003
        ' The curvature divides by d + dc, which this code uses as the overall section depth.
        Scs = k4 * ecs / (d.value + dc.value)

        Dim acs As Length
        ' The result takes d's Unit and UnitString, so L and d must already be in the same length
        ' unit.
        acs.value = k3 * Scs * (L.value ^ 2)
        acs.Unit = d.Unit
        acs.UnitString = d.UnitString

        If WriteToFile Then
            WriteHtmlRow("Ultimate shrinkage strain of concrete", _
                         "As per code Annex-C", _
                         "ecs", ecs, , _
                         "clause 6.2.4 of IS 456")

            WriteHtmlRow("shrinkage curvature", _
                         "=" & k4 & "*" & ecs & "/(" & d.value & "+" & dc.value & ")", _
                         "Scs", Scs, , _
                         "clause C-3.1 of IS 456")
            WriteHtmlRow("Deflection due to Shrinkage", _
                         "=" & k3 & "*" & Scs & "*" & L.value & "^ 2", _
                         "acs", acs.value, d.UnitString, _
                         "clause C-3.1 of IS 456")
        End If

        Return acs
    End Function

    ''' <summary>
    ''' Creep deflection is the deflection from the creep-reduced modulus Ece and the smaller of Ir
    ''' and Igr, minus the deflection from the short-term Ec and cracked Ir. MRedF * MomCon is used
    ''' as the load term in both, so only the stiffness changes between the two.
    ''' </summary>
    Public Shared Function DeflectionCreep(ByVal CreepCoeft As Double, _
                                           ByVal MRedF As Double, _
                                           ByVal MomCon As Double, _
                                           ByVal b As Length, _
                                           ByVal d As Length, _
                                           ByVal dc As Length, _
                                           ByVal Dg As Length, _
                                           ByVal bw As Length, _
                                           ByVal Igr As MomentOfInertia, _
                                           ByVal Itr As MomentOfInertia, _
                                           ByVal Ir As MomentOfInertia, _
                                           ByVal Ieff As MomentOfInertia, _
                                           ByVal Es As Stress, _
                                           ByVal Ec As Stress, _
                                           ByVal Asc As Area, _
                                           ByVal Ast As Area, _
                                           ByVal inSys As UnitSystem, _
                                           ByVal outSys As UnitSystem, _
                                           ByVal WriteToFile As Boolean) As Length
        Dim acc As Double
        Dim aicc As Double
        Dim ai As Double

        Dim Ece As Stress

        ' Example: Ec=25000 and CreepCoeft=1.6 give Ece = 25000/2.6, about 9615.
        Ece.value = Ec.value / (1 + CreepCoeft)

        If WriteToFile Then
            Dim strFormula As String = "=" & Ece.value & "=" & Ec.value & "/ (1 +" & CreepCoeft & ")"
            WriteHtmlRow("Effective modulus of elasticity", strFormula, "Ece", _
                            Math.Round(Ece.value), _
                            Ece.UnitString, _
                            "=Ec.Value / (1 + CreepCoeft)")

        End If

        ' With Ece in place of Ec, the modular ratio Es/Ece is larger, so the Ir written back here
        ' is the long-term cracked inertia. Igr is passed by value, so its conversion inside the
        ' call does not reach this method's Igr.
        MomentsOfInteriaCrackedSection(Igr, Ir, Es, Ece, b, d, dc, Asc, Ast, inSys, outSys, WriteToFile)

        ' Ieff is overwritten here, so whatever value the caller passed in is never used.
        Ieff.value = IIf(Ir.value < Igr.value, Ir.value, Igr.value)


        ' aicc has to be computed before the next call, because that call overwrites Ir with the
        ' short-term value.
        aicc = MRedF * MomCon / (Ece.value * Ieff.value)

        If WriteToFile Then
            Dim strFormula As String = "= IIf(" & Ir.value & "<" & Igr.value & "," & _
                            Ir.value & "," & _
                            Igr.value & ")&"
            WriteHtmlRow("Effective Moment of Inertia", strFormula, "Ieff", _
                            Math.Round(Ieff.value), Ieff.UnitString, _
                            "= IIf(Ir.Value < Igr.Value, Ir.Value, Igr.Value)")

            strFormula = "=" & MRedF & "*" & MomCon & " / (" & Ece.value & "*" & Ieff.value & ")"
            WriteHtmlRow("Deflection using Ece & Ieff", strFormula, "aicc", Math.Round(aicc, 3), "mm", "")
        End If

        ' This second call recomputes Ir with m = Es/Ec, replacing the long-term Ir used for Ieff
        ' above.
        MomentsOfInteriaCrackedSection(Igr, Ir, Es, Ec, b, d, dc, Asc, Ast, inSys, outSys, WriteToFile)

        ai = MRedF * MomCon / (Ec.value * Ir.value)
        acc = aicc - ai

        ' acc is wrapped as a Length carrying d's unit, with no conversion between inSys and
        ' outSys.
        Dim aaa As Length
        aaa.value = acc
        aaa.Unit = d.Unit
        aaa.UnitString = d.UnitString

        If WriteToFile Then
            Dim strFormula As String = "=" & MRedF & "*" & MomCon & "/ (" & Ec.value & "*" & Ir.value & ")"
            WriteHtmlRow("Deflection using Ec & Ir", strFormula, "ai", Math.Round(ai, 3), _
                         d.UnitString, "=MRedF * MomCon / (Ec.Value * Ir.Value)")
            WriteHtmlRow("Net Deflection acc", _
                         "=" & aicc & "-" & ai, _
                         "acc", Math.Round(acc, 3), d.UnitString, _
                         "acc = aicc - ai")
        End If

        Return aaa

    End Function

    ''' <summary>
    ''' Finds the cracked neutral axis depth of a doubly reinforced section and returns the cracked
    ''' moment of inertia through the ByRef Ir. Ir's incoming value only affects the unit fields set
    ''' by the conversion, because its value is replaced afterwards.
    ''' </summary>
    Public Shared Sub MomentsOfInteriaCrackedSection(ByVal Igr As MomentOfInertia, _
                                       ByRef Ir As MomentOfInertia, _
                                       ByVal Es As Stress, _
                                       ByVal Ec As Stress, _
                                       ByVal b As Length, _
                                       ByVal d As Length, _
                                       ByVal dc As Length, _
                                       ByVal Asc As Area, _
                                       ByVal Ast As Area, _
                                       ByVal inSys As UnitSystem, _
                                       ByVal outSys As UnitSystem, _
                                       ByVal WriteToFile As Boolean)

        ' Igr is ByVal, so this conversion stays local to this routine.
        Igr = ConvertMomentOfInertia(Igr.value, LengthUnits.mm, LengthUnits.mm, inSys, outSys)
        Ir = ConvertMomentOfInertia(Ir.value, LengthUnits.mm, LengthUnits.mm, inSys, outSys)

        ' These are plain steel ratios, not percentages, rounded to three decimals. For example,
        ' 0.00424 becomes 0.004, which shifts both x and Ir.
        Dim Pt As Double = Math.Round(Ast.value / (b.value * d.value), 3)
        Dim Pc As Double = Math.Round(Asc.value / (b.value * d.value), 3)

        ' The modular ratio is rounded to two decimals before it enters the neutral axis formula.
        Dim m As Double = Math.Round(Es.value / Ec.value, 2)
        Dim x As Length

        ' Neutral axis depth, rounded to whole units. Example: m=8, Pt=0.009, Pc=0.003, dc=50,
        ' d=450 gives 450*Sqrt(0.15855) - 43.2 = 136.
        x.value = Math.Round(d.value * Math.Sqrt(m ^ 2 * ((Pt + Pc) ^ 2) + _
                     2 * m * ((Pc * dc.value / d.value) + Pt)) - _
                     m * d.value * (Pt + Pc), 0)

        x.UnitString = dc.UnitString

        Dim K As Double

        K = x.value / d.value

        ' Continuing the example, K = 136/450 = 0.302, so Ir = 8*942*450^2*0.698*0.899, about
        ' 9.58e8.
        Ir.value = m * Ast.value * d.value ^ 2 * (1 - K) * (1 - K / 3)

        If WriteToFile Then
            Dim strFormula As String = "= " & x.value & "/" & d.value
            WriteHtmlRow("Cracked Moment Constant", strFormula, "K", _
                        Math.Round(K, 3), , _
                        "K = x.Value / d.Value")

            strFormula = "=" & m & "*" & Ast.value & "*" & d.value & "^ 2 * (1 -" & K & ") * (1 -" & K & "/ 3)"

            WriteHtmlRow("Cracked Moment of Inertia", strFormula, "Ir", _
                         Math.Round(Ir.value), _
                         Ir.UnitString, _
                         "")
        End If


    End Sub

    ''' <summary>
    ''' Fills three ByRef inertias. Igr is the gross inertia from b and d + dc. Itr is the
    ''' transformed inertia, taken about the neutral axis x using the parallel axis rule. Ir is the
    ''' cracked inertia, found with the same neutral axis formula as the cracked-section routine.
    ''' </summary>
    Public Shared Sub MomentsOfInertiaTypes(ByRef Igr As MomentOfInertia, _
                                   ByRef Itr As MomentOfInertia, _
                                   ByRef Ir As MomentOfInertia, _
                                   ByVal Es As Stress, _
                                   ByVal Ec As Stress, _
                                   ByVal b As Length, _
                                   ByVal d As Length, _
                                   ByVal dc As Length, _
                                   ByVal Xu As Length, _
                                   ByVal Asc As Area, _
                                   ByVal Ast As Area, _
                                   ByVal inSys As UnitSystem, _
                                   ByVal outSys As UnitSystem, _
                                   ByVal WriteToFile As Boolean)

        Dim K As Double

        ' Example: b=300 and d+dc=500 give Igr = 300*500^3/12 = 3.125e9.
        Igr.value = b.value * (d.value + dc.value) ^ 3 / 12
        Igr = ConvertMomentOfInertia(Igr.value, LengthUnits.mm, LengthUnits.mm, inSys, outSys)
        Itr = ConvertMomentOfInertia(Itr.value, LengthUnits.mm, LengthUnits.mm, inSys, outSys)
        Ir = ConvertMomentOfInertia(Ir.value, LengthUnits.mm, LengthUnits.mm, inSys, outSys)

        Dim Pt As Double = Math.Round(Ast.value / (b.value * d.value), 3)
        Dim Pc As Double = Math.Round(Asc.value / (b.value * d.value), 3)

        Dim m As Double = Math.Round(Es.value / Ec.value, 2)

        Dim x As Length

        ' This is the same neutral axis expression as in MomentsOfInteriaCrackedSection, rounded
        ' to whole units.
        x.value = Math.Round(d.value * Math.Sqrt(m ^ 2 * ((Pt + Pc) ^ 2) + _
                     2 * m * ((Pc * dc.value / d.value) + Pt)) - _
                     m * d.value * (Pt + Pc), 0)
        x.UnitString = dc.UnitString

        If WriteToFile Then
            Dim strFormula As String = "=" & d.value & "* Sqrt(" & m & "^ 2 * (" & Pt & "+" & Pc & ") ^ 2 + 2 *" & m & "* (" & Pc & "*" & dc.value & "/" & d.value & "+" & Pt & ")) -" & m & "*" & d.value & "* (" & Pt & "+" & Pc & ")"
            WriteHtmlRow("Depth of NA with Prov Steel", strFormula, "Xu", _
                        Math.Round(x.value), x.UnitString, _
                        "")


            strFormula = "=1 / 12 *" & b.value & "*" & d.value & "^ 3 +" & b.value & "*" & d.value & "* (" & x.value & "-" & d.value & "/ 2) ^ 2 + (" & m & "*" & Asc.value & ") * (" & x.value & "-" & d.value & ") ^ 2 +" & m & "*" & Math.Round(Ast.value) & "* (" & d.value & "-" & x.value & ") ^ 2"

            WriteHtmlRow("Transformed Moment of Inertia", strFormula, _
                         "Itr", _
                         Math.Round(Itr.value), Itr.UnitString, _
                         "")
        End If

        ' Sums the concrete web's own inertia and its parallel axis term about x, plus the
        ' compression steel term and the tension steel term, each steel term scaled by m. The
        ' total is rounded to whole units.
        Itr.value = Math.Round(1 / 12 * b.value * d.value ^ 3 + _
                    b.value * d.value * (x.value - d.value / 2) ^ 2 + _
                    m * Asc.value * (x.value - d.value) ^ 2 + _
                    m * Ast.value * (d.value - x.value) ^ 2, 0)

        ' Here K is rounded to three decimals before Ir is computed, unlike the cracked-section
        ' routine, which uses the unrounded ratio.
        K = Math.Round(x.value / d.value, 3)

        Ir.value = m * Ast.value * d.value ^ 2 * (1 - K) * (1 - K / 3)

        If WriteToFile Then
            Dim strFormula As String = "= " & x.value & "/" & d.value
            WriteHtmlRow("Cracked Moment Constant", strFormula, "K", _
                        Math.Round(K, 3), , _
                        "K = x.Value / d.Value")

            strFormula = "=" & m & "*" & Ast.value & "*" & d.value & "^ 2 * (1 -" & K & ") * (1 -" & K & "/ 3)"

            WriteHtmlRow("Cracked Moment of Inertia", strFormula, "Ir", _
                         Math.Round(Ir.value), _
                         Ir.UnitString, _
                         "")
        End If

    End Sub


    ''' <summary>
    ''' Checks the span against two limits, one proportional to b and one to b^2/d. The span must be
    ''' strictly below both limits to pass, so a span equal to the lower limit fails.
    ''' </summary>
    Public Shared Sub SlendernessLimitChecks(ByVal L As Length, _
                                            ByVal b As Length, _
                                            ByVal d As Length, _
                                            ByVal BeamTy As BeamType, _
                                            ByVal WriteToFile As Boolean)
        If BeamTy <> BeamType.Cantilever Then
            ' Example: b=300 and d=450 give limits 60*300 = 18000 and 250*300^2/450 = 50000. The
            ' lower limit of 18000 governs, so L=6000 passes.
            If L.value < (60 * b.value) And L.value < ((250 * b.value ^ 2) / d.value) Then

                If WriteToFile Then
                    Dim strFormula As String = "span: " & L.value & "is less than the lower of " & 60 & " *" & b.value & " and " & 250 & " *" & b.value & "^ 2/" & d.value
                    WriteHtmlRow("Slender check", strFormula, "", _
                                 "PASS", , "")
                End If
            Else
                ' A failure is reported in a message box whether or not a report row is written.
                MsgBox("Member FAILS slender ckeck")

                If WriteToFile Then
                    Dim strFormula As String = "span: " & L.value & "is greater than " & 60 & " *" & b.value & " and/or " & 250 & " *" & b.value & "^ 2/" & d.value
                    WriteHtmlRow("Member FAILS ", strFormula, "", _
                                 "FAIL", , "")
                End If
            End If
        Else
            ' Cantilevers use the tighter factors 25 and 100. With b=300 and d=450, the limits are
            ' 7500 and 20000, so a cantilever span must stay below 7500.
            If L.value < (25 * b.value) And L.value < ((100 * b.value ^ 2) / d.value) Then
                ' In the cantilever branch a pass also shows a message box, whereas in the other
                ' branch a pass only writes a report row.
                MsgBox("Member passes slender ckeck")

                If WriteToFile Then
                    Dim strFormula As String = "span: " & L.value & "is less than the lower of < " & 25 & " *" & b.value & " and " & 100 & " *" & b.value & "^ 2/" & d.value
                    WriteHtmlRow("Slender check", strFormula, "", _
                                 "PASS", , "")
                End If
            Else
                MsgBox("Member FAILS slender ckeck")

                If WriteToFile Then
                    Dim strFormula As String = "span: " & L.value & "is greater than " & 25 & " *" & b.value & " and/or " & 100 & " *" & b.value & "^ 2/" & d.value
                    WriteHtmlRow("Member FAILS ", strFormula, "", _
                                 "FAILS", , "")
                End If
            End If
        End If
    End Sub


End Class
