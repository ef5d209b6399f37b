' Builds points of a nondimensional axial-load/moment interaction diagram for a reinforced
' concrete column section, and runs a trial-and-error column design. InteractionDiagram scans
' trial neutral-axis depths until the net section force turns compressive. It then steps the
' neutral axis through a set of depths, either fixed stages or an even spread up to the full
' depth, summing bar and concrete forces and their moments about mid-depth. Each point is stored
' as a pair in InterceptCoords, and the last pair is pure compression. The bar table LNDSS is read
' straight after getStressesAndStrains or StressblockColumnNoGraph, so its rows must match the
' neutral axis just passed. ColumnDesignShortNoMoment fixes a section and raises the steel
' percentage until PeeUZ reaches the demand.
Imports RCDesigner.RCBeamDesignMod
Imports AEC.UnitSystems
Imports System.Math
Partial Public Class RCDesign


    ''' <summary>
    ''' InterceptCoords must hold 2*(loops+2) values: one (moment, axial) pair per Count from 0 to
    ''' loops, plus the pure-compression pair. If no trial depth gives a net compressive force, the
    ''' loop ends without a Return and the function yields Nothing.
    ''' </summary>
    Public Shared Function InteractionDiagram(ByVal k1 As Double, ByVal ko As Double, ByVal k2 As Double,
                                              ByVal ePc As Double,
                                              ByVal b As Length, ByVal d As Length, ByVal dec As Length, ByVal p1 As Percentage,
                                              ByVal fck As Stress, ByVal fy As Stress, ByVal gs As Double,
                                              ByVal Es As Stress, ByVal StressStrainDataSteel As Double(),
                                              ByVal ReBars As Object(,),
                                              ByRef RebarCoords As Object(,), ByRef LNDSS As Object(,),
                                              ByVal dc As Length, ByVal bDia As Length,
                                              ByVal minSp As Length,
                                              ByVal BarDistribution As Integer,
                                              ByVal GraphON As Boolean, ByVal loops As Integer, ByVal IsStages As Boolean,
                                              ByRef InterceptCoords As Double(), ByVal AboutXZString As String, ByVal WriteToFile As Boolean) As Double()
        Dim Pu(29), Xus(29), Ms(29), FsC, Accuracy, Fc, Mc, Pu1 As Double
        Dim Mx As Moment
        Dim Asc, Ast As Double
        Dim Mcomp, Mtens, BarForce As Double

        Dim StrTemp As String
        Dim count, XaCount As Integer
        Dim CoordIndex As Integer
        Dim cDistanceFromTensionSide As Double
        Dim LoopWhile As Boolean
        Dim Xu As Length

        ' Steel stress read from the stress-strain table at a strain of 0.002 and rounded to a
        ' whole number. It is only used later as fsc for the pure-compression point.
        Accuracy = InterpolatedValue(StressStrainDataSteel, 2 / 1000)
        Accuracy = System.Math.Round(Accuracy, 0)
        For k = 0 To 29
            ' The trial neutral-axis ratio starts at dec/d and grows by 1/40 per step. For
            ' example, dec=50 and d=500 give 0.1 for k=0 and 0.825 for k=29.
            cDistanceFromTensionSide = dec.Value / d.Value + k / 40

            getStressesAndStrains(cDistanceFromTensionSide, ePc, d, dec, fy, gs, Es, ReBars, RebarCoords, StressStrainDataSteel, LNDSS)

            FsC = 0
            Asc = 0
            For n = 0 To UBound(LNDSS, 2)
                If LNDSS(0, n) < cDistanceFromTensionSide * d.Value Then 'if in compression
                    ' Atan(1) is π/4, so Atan(1)*LNDSS(2,n)^2 is the area of a bar of diameter
                    ' LNDSS(2,n). Multiplying by LNDSS(1,n) and by the stress net of 0.446·fck
                    ' turns a bar row into a force.
                    Asc = Asc + LNDSS(1, n) * Atan(1) * LNDSS(2, n) ^ 2 * (LNDSS(4, n) - 0.446 * fck.Value)
                Else 'if in tension
                    FsC = FsC + LNDSS(1, n) * Atan(1) * LNDSS(2, n) ^ 2 * (LNDSS(4, n) - 0.446 * fck.Value)
                End If
            Next

            ' This is the Xu/d at which the concrete force ko·fck·b·Xu would exactly balance
            ' FsC−Asc. It is the zero-axial-load depth, later reused as stage 0.
            Ms(k) = System.Math.Round((FsC - Asc) / (ko * fck.Value * b.Value * d.Value), 2)
            ' Net axial force with the neutral axis at the trial depth. A positive value means
            ' compression outweighs tension, which starts the point generation below.
            Xus(k) = Asc + ko * fck.Value * b.Value * cDistanceFromTensionSide * d.Value - FsC
            If k > 0 Then
                If Xus(k) > 0 Then
                    Xus(k) = Asc + ko * fck.Value * b.Value * 0.35 * d.Value - FsC
                    Dim CalculatedValue = Ms(k)

                    ' Count is the same variable as count, because VB names ignore case. Changing
                    ' Count inside the body therefore changes which passes the For loop runs. Each
                    ' pass writes one pair at CoordIndex and CoordIndex+1.
                    For Count = 0 To loops
                        If IsStages = True Then
                            Do
                                ' Stages 0 to 6 choose the neutral-axis ratio. Any Count above 6
                                ' matches no case, so Ms(k) keeps its last value and the stage-6
                                ' point is repeated.
                                Select Case Count

                                    Case 2
                                        Ms(k) = k1
                                        If WriteToFile = True Then WriteHtmlHeader1Row("Balanced Failure  Xu =" & Ms(k) & "D", "blue")
                                    Case 3
                                        Ms(k) = 0.5
                                        If WriteToFile = True Then WriteHtmlHeader1Row("Compression Failure  Xu =" & Ms(k) & "D", "blue")
                                    Case 4
                                        Ms(k) = 0.75
                                        If WriteToFile = True Then WriteHtmlHeader1Row("Compression Failure  Xu =" & Ms(k) & "D", "blue")
                                    Case 5

                                        Ms(k) = System.Math.Round((d.Value - dec.Value) / d.Value, 2)
                                        If WriteToFile = True Then WriteHtmlHeader1Row("Compression Failure  Xu =" & Ms(k) & "D", "blue")
                                    Case 6
                                        Ms(k) = 1
                                        If WriteToFile = True Then WriteHtmlHeader1Row("Compression Failure  Xu =" & Ms(k) & "D", "blue")
                                    Case 0
                                        Ms(k) = Ms(k)
                                        If WriteToFile = True Then WriteHtmlHeader1Row("When Axial Force = 0 ", "blue")
                                    Case 1
                                        ' When the zero-axial-load ratio is already above 0.3, the
                                        ' tension-failure stage is not computed. Its slot gets a
                                        ' copy of the previous pair, and Count jumps to 2 so stage
                                        ' k1 runs in this same pass. This keeps exactly one pair
                                        ' per Count.
                                        If Ms(k) <= 0.3 Then
                                            Ms(k) = 0.35
                                            If WriteToFile = True Then WriteHtmlHeader1Row("Tension Failure Xu =" & Ms(k) & "D", "blue")
                                        Else
                                            Count = Count + 1
                                            InterceptCoords(CoordIndex) = InterceptCoords(CoordIndex - 2)
                                            InterceptCoords(CoordIndex + 1) = InterceptCoords(CoordIndex - 1)
                                            CoordIndex = CoordIndex + 2
                                            Continue Do
                                        End If
                                End Select
                                Exit Do
                            Loop
                        Else
                            ' Spreads the neutral axis evenly from the zero-axial-load ratio up to
                            ' the full depth. For example, CalculatedValue=0.2 and loops=4 give
                            ' 0.2, 0.4, 0.6, 0.8 and 1.0.
                            Ms(k) = System.Math.Round(CalculatedValue + Count / loops * (1 - CalculatedValue), 2)
                            If WriteToFile = True Then WriteHtmlHeader1Row("NA at  " & Ms(k) & "*D", "blue")
                        End If

                        ' Neutral-axis depth for this stage, rounded to whole length units before
                        ' it is passed to the stress-block routine.
                        Xu.Value = System.Math.Round(Ms(k) * d.Value, 0)

                        If WriteToFile = True Then
                            ' The graph flag is passed through only when a report is being
                            ' written; otherwise False is passed.
                            StressblockColumnNoGraph(AboutXZString & " k=" & Ms(k) & " with p =" & p1.Value, 400, 250, Xu, k2, b, d, dc, bDia, minSp, ReBars, RebarCoords, Ms(k), ePc, fy, gs, Es, StressStrainDataSteel, LNDSS, BarDistribution, GraphON)
                        Else
                            StressblockColumnNoGraph(AboutXZString & " k=" & Ms(k) & " with p =" & p1.Value, 400, 250, Xu, k2, b, d, dc, bDia, minSp, ReBars, RebarCoords, Ms(k), ePc, fy, gs, Es, StressStrainDataSteel, LNDSS, BarDistribution, False)
                        End If


                        FsC = 0
                        Asc = 0
                        Mcomp = 0
                        Mtens = 0
                        For n = 0 To UBound(LNDSS, 2)
                            ' Bars whose level is below the current neutral-axis depth are counted
                            ' as compression. The rest are counted as tension.
                            If LNDSS(0, n) < Ms(k) * d.Value Then 'if in compression

                                ' Area, concrete deduction and force are each rounded, so the HTML
                                ' working shows the same whole numbers that are summed.
                                BarForce = Math.Round(LNDSS(1, n) * Math.Round(Atan(1) * LNDSS(2, n) ^ 2, 0) * (LNDSS(4, n) - (Math.Round(0.446 * fck.Value, 0))), 0)
                                Asc = Asc + BarForce
                                If WriteToFile = True Then StrTemp = "=" & LNDSS(1, n) & "*" & Math.Round(Atan(1) * LNDSS(2, n) ^ 2, 0) & "*(" & _
                                    Math.Round(LNDSS(4, n), 0) & "-" & Math.Round(0.446 * fck.Value, 0) & " )"

                                If WriteToFile = True Then WriteHtmlRow("Compression", StrTemp, "", Format(BarForce, "###,000"), "N", "Lvl= " & LNDSS(0, n) & "||" & "&epsilon;" & n + 1 & "=" & Format(LNDSS(3, n), "0.00000") & "||fs=" & LNDSS(4, n))
                                ' The lever arm is measured from mid-depth, d/2 minus the bar
                                ' level, so bars on either side of the centroid give moments of
                                ' opposite sign.
                                Mcomp = Mcomp + BarForce * (d.Value / 2 - LNDSS(0, n))
                                If WriteToFile = True Then StrTemp = "=" & BarForce & "* (" & d.Value & "/ 2 -" & LNDSS(0, n) & ")"

                                BarForce = BarForce * (d.Value / 2 - LNDSS(0, n))
                                If WriteToFile = True Then WriteHtmlRow("Moment about Centroid", StrTemp, "", Format(BarForce, "###,000"), "Nmm", "")

                            Else
                                Ast = System.Math.Round(LNDSS(1, n) * Math.Round(Atan(1) * LNDSS(2, n) ^ 2, 0) * (LNDSS(4, n) - System.Math.Round(0.446 * fck.Value, 0)), 0)
                                FsC = FsC + Ast
                                If WriteToFile = True Then StrTemp = "=" & LNDSS(1, n) & "*" & Math.Round(Atan(1) * LNDSS(2, n) ^ 2, 0) & "*(" & _
                                    Math.Round(LNDSS(4, n), 0) & "-" & Math.Round(0.446 * fck.Value, 0) & " )"

                                If WriteToFile = True Then WriteHtmlRow("Tension", StrTemp, "", Format(Ast, "###,000"), "N", "Lvl= " & LNDSS(0, n) & "||" & "&epsilon;" & n + 1 & "=" & Format(LNDSS(3, n), "0.00000") & "||fs=" & LNDSS(4, n))

                                Mtens = Mtens + Ast * (d.Value / 2 - LNDSS(0, n))
                                If WriteToFile = True Then StrTemp = "=" & Ast & "* (" & d.Value / 2 & " -" & LNDSS(0, n) & ")"

                                Ast = Ast * (d.Value / 2 - LNDSS(0, n))
                                If WriteToFile = True Then WriteHtmlRow("Moment about Centroid", StrTemp, "", Format(Ast, "###,000"), "Nmm", "")

                            End If

                        Next
                        ' Force of the concrete stress block: ko·fck·b·Xu.
                        Fc = System.Math.Round(ko * fck.Value * b.Value * Ms(k) * d.Value, 0)
                        If WriteToFile = True Then
                            StrTemp = "=" & ko & "*" & fck.Value & "*" & b.Value & "*" & Ms(k) & "*" & d.Value
                            WriteHtmlRow("Force due to fck", StrTemp, "Fc", Format(Fc, "###,000"), "N", "0.36 * fck * b * Xu")
                        End If

                        ' The block force acts k2·Xu from the face, so its arm about mid-depth is
                        ' d/2−k2·Xu. For example, d=600, k2=0.42 and Ms=0.5 give Xu=300 and an arm
                        ' of 300−126=174.
                        Mc = System.Math.Round(Fc * (d.Value / 2 - k2 * Ms(k) * d.Value), 0)
                        If WriteToFile = True Then
                            StrTemp = "=" & Fc & "*(" & d.Value / 2 & "-" & k2 & "*" & Ms(k) & "*" & d.Value & ")"
                            WriteHtmlRow("Moment due to fck", StrTemp, "Mc", Format(Mc, "###,000"), "Nmm", "Fc * (d / 2 - k2 * Xu")
                        End If

                        'calculting the point of center of interaction diagram (coefficients)

                        Mx.Value = Mc + Mcomp - Mtens

                        ' The moment is scaled by fck·b·d² and the axial force by fck·b·d. Both
                        ' are rounded to two decimals.
                        InterceptCoords(CoordIndex) = System.Math.Round(Mx.Value / (fck.Value * b.Value * d.Value ^ 2), 2)
                        InterceptCoords(CoordIndex + 1) = System.Math.Round((Fc + Asc - FsC) / (fck.Value * b.Value * d.Value), 2)
                        If WriteToFile = True Then
                            StrTemp = "=" & Mx.Value & "/ (" & fck.Value & "*" & b.Value & "*" & d.Value & "^ 2)"

                            WriteHtmlRow("X_Intercept", "", "&delta;x", InterceptCoords(CoordIndex), "", "")
                            WriteHtmlRow("Y_Intercept", StrTemp, "&delta;y", InterceptCoords(CoordIndex + 1), "", "")
                        End If

                        ' Moves to the next (moment, axial) slot for the next stage.
                        CoordIndex = CoordIndex + 2 'counter through the array
                    Next Count

                    ' After all stages, the last point is added with the neutral axis at infinity,
                    ' meaning the whole section is in compression.
                    If WriteToFile = True Then

                        WriteHtmlHeader1Row("", " ")
                        WriteHtmlHeader1Row("", " ")
                        WriteHtmlHeader1Row("Pure Compression Xu = &infin;", "blue")

                    End If

                    Fsc = Accuracy

                    If WriteToFile = True Then
                        StrTemp = "Stress-strain curve (&epsilon;=0.002)"
                        WriteHtmlRow("fsc", StrTemp, "fsc", Fsc, "N/mm^2", "")
                    End If
                    'Assume only a small area of the section has compression reinforecement which it is tress gradient is 0.002
                    ' so the area of concrete which still coming its working stayes is same area of tension reinforcement

                    Asc = System.Math.Round(p1.Value / 100 * b.Value * d.Value, 0)

                    If WriteToFile = True Then
                        StrTemp = "=" & System.Math.Round(p1.Value, 2) & "/ 100 *" & b.Value & "*" & d.Value
                        WriteHtmlRow("Asc compression side", StrTemp, "Asc", Asc, "mm^2", "")

                    End If
                    ' Concrete over the full b·d at 0.446·fck, plus steel at fsc less the concrete
                    ' it displaces. For example, fck=20, b=450, d=600 and p=1 give Asc=2700. With
                    ' fsc=350, Fc = 2,408,400 + 2700·341.08 = 3,329,316.
                    Fc = 0.446 * fck.Value * b.Value * d.Value + Asc * (Fsc - 0.446 * fck.Value)
                    Pu1 = System.Math.Round(Fc, 0)


                    If WriteToFile = True Then
                        StrTemp = "= 0.446 *" & fck.Value & "*" & b.Value & "*" & d.Value & "+" & Asc & "* (" & Fsc & "- 0.446 *" & fck.Value & ")"
                        WriteHtmlRow("Pu", StrTemp, "Pu", Format(Pu1, "###,000"), "N", "")

                    End If


                    ' Pure compression carries no moment, so the point lies on the axial axis.
                    InterceptCoords(CoordIndex) = 0
                    InterceptCoords(CoordIndex + 1) = System.Math.Round(Pu1 / (fck.Value * b.Value * d.Value), 3)


                    If WriteToFile = True Then
                        StrTemp = "=" & Pu1 & "/ (" & fck.Value & "*" & b.Value & "*" & d.Value & ")"
                        WriteHtmlRow("X_Intercept", "", "&delta;x", 0, "", "")
                        WriteHtmlRow("Y_Intercept", StrTemp, "&delta;y", InterceptCoords(CoordIndex + 1), "", "")
                    End If
                    ' Returns after the first trial depth with net compression; the remaining k
                    ' values are never visited.
                    Return InterceptCoords
                End If 'end of compre side

            End If
        Next k
    End Function
    ''' <summary>
    ''' Designs a fixed 450 by 600 rectangular column, 3000 long, against an axial demand of
    ''' 3,000,000. It first checks bar spacing, detailing limits and slenderness. It then raises the
    ''' steel percentage in steps of 0.05 until PeeUZ returns a capacity at least equal to the
    ''' demand. If the detailing or slenderness checks fail, it shows a message and stops without
    ''' designing.
    ''' </summary>
    Public Shared Sub ColumnDesignShortNoMoment(ByVal WriteToFile As Boolean)

        Dim shape As ColumnShape = ColumnShape.Rectangle
        Dim xLong As Length
        xLong.Value = 3000
        Dim Xc, Yc, H, Ast As Length
        Dim wtfck As Stress
        Xc.Value = 450
        H.Value = 600
        Dim p As Percentage
        p.Value = 1
        wtfck.Value = 415

        Dim fck, fc As Stress
        fck.Value = 20
        Dim typebeam As RCDesign.ColumnType = ColumnType.Unbraced
        Dim Covers As Length
        Covers.Value = 20
        Dim r As Length 'radius of gyration
        r.Value = 40
        Dim NumberOFBarReinforMainY As Integer = 8
        Dim SpLong As Length
        Dim IsTerminate As Boolean = True
        Dim bDia As Length
        bDia.Value = 6
        Dim minSp As Length
        minSp.Value = 250
        Dim pass As Boolean
        Dim Secondmoment As Boolean
        Dim ShortCol As Boolean
        Dim HabsorbAllMoment As Boolean
        Dim dc, dec As Length
        Dim Pu, PuEd As Force
        Dim Pu1 As Weight
        Pu.Value = 3000000
        ' Spacing of the 8 main bars along the 450 side, from cover and radius. It feeds the
        ' detailing check that follows.
        SpLong = SpacingLongBars(Xc, H, r, Covers, NumberOFBarReinforMainY, IsTerminate)
        pass = PassChecks(p, Xc, H, Covers, r, SpLong, bDia, minSp)
        Secondmoment = CheckSlendernessLimits(typebeam, xLong, Xc, H, False)
        ' The column counts as short only if the length-to-size ratio passes the limit of 12 about
        ' both the 600 and the 450 dimension.
        ShortCol = IIf(ShortColumn(xLong, H, 12, False) And ShortColumn(xLong, Xc, 12, False), True, False)

        HabsorbAllMoment = False 'assume all mmt is absorbed
        If pass = True And Secondmoment = True Then
            PuEd.Value = 0
            ' Starting PuEd at 0 makes sure the first capacity check always runs. The loop leaves
            ' as soon as PuEd is not below Pu, including when they are equal.
            Do While Pu.Value > PuEd.Value
                PuEd = PeeUZ(shape, p, fck, wtfck, xLong, Xc, H, dec, HabsorbAllMoment, WriteToFile)
                If Pu.Value > PuEd.Value Then
                    ' The steel percentage rises 1, 1.05, 1.10, and so on, with capacity
                    ' recomputed at each step.
                    p.Value = p.Value + 0.05
                Else
                    Exit Do
                End If
                If Pu.Value < PuEd.Value Then
                    Exit Do
                End If
            Loop

        Else
            MsgBox("Beam can not be designed since does not pass min criteria")
            Exit Sub
        End If
    End Sub
End Class
