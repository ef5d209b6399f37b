' Flexural design and deflection checking of reinforced concrete beam sections to IS 456, each
' optionally writing HTML report rows. DesignFlexure sizes tension steel, and also compression
' steel when the section's moment of resistance falls short. It appends its results as named
' columns to the DerivedParams table through AddDerivedParameter. DeflectionCalculations later
' reads that same table back by name, derives the service stress, gross moment of inertia and a
' moment constant, and passes them to DeflectionChecks. DesignFlexure must therefore fill the
' table before DeflectionCalculations reads it.
Imports AEC.UnitSystems
Partial Public Class RCDesign
    ''' <summary>
    ''' Pulls the flexure results out of DerivedParams by name, builds the remaining stiffness
    ''' inputs, and delegates the actual deflection checks to DeflectionChecks with the beam's own
    ''' properties.
    ''' </summary>
    Public Shared Function DeflectionCalculations(ByRef oRBeam As RCDesignProperties, ByVal Chainage As Double, ByVal DerivedParams(,) As Object, ByVal b As Length, ByVal Dg As Length, ByVal WriteToFile As Boolean)
        Dim bf As New Length()
        Dim val As GARDENIA.UnitSystems.Stress = oRBeam.fy
        Dim offset As Double() = Nothing
        Dim es As Double = oRBeam.gs
        Dim ec As Double = oRBeam.gc
        Dim Ecm As Stress = oRBeam.Ec
        Dim DesignedAs As New Area()
        Dim ProvUserAs As New Area()
        Dim ProvAutoAs As New Area()
        Dim Ms As New Moment()
        Dim astmp As String
        Dim Xu As New Length()
        Dim i As Integer

        ' WriteToHTML is reused below as a scratch flag for each name test, then reset to
        ' WriteToFile before each report row, so rows appear only when a file was requested.
        Dim WriteToHTML As Boolean = WriteToFile
        If WriteToHTML Then
            WriteHtmlRow("***********************", "*****************************", "*******", "*******", "******", "***************")
            WriteHtmlHeader1Row("DEFLECTION CHECKS ANNEX C IS 456", "blue")
            WriteHtmlRow("***********************", "*****************************", "*******", "*******", "******", "***************")
        End If
        ' Row 0 of each column holds the parameter name and row 1 its value. An unknown name, or
        ' the empty trailing column left by AddDerivedParameter, matches nothing and is skipped.
        ' If a name occurs twice, the later column wins.
        For i = 0 To UBound(DerivedParams, 2)
            WriteToHTML = (DerivedParams(0, i) = "AstReq")
            If WriteToHTML Then
                ' Every value read from the table is rounded to a whole number here, so for
                ' example an area of 904.8 becomes 905 before it reaches DeflectionChecks.
                DesignedAs.value = CDbl(Math.Round(DerivedParams(1, i), 0))
                WriteToHTML = WriteToFile
                If WriteToHTML Then
                    WriteHtmlRow("Area of Steel Required", "", "AsReq", Format(DesignedAs.value, "##,##0"), "mm^2", "")
                End If
            Else
                WriteToHTML = (DerivedParams(0, i) = "AstProv")
                If WriteToHTML Then
                    ProvUserAs.value = CDbl(Math.Round(DerivedParams(1, i), 0))
                    WriteToHTML = WriteToFile
                    If WriteToHTML Then
                        WriteHtmlRow("Area of Steel Provided", "", "AsProv", Format(ProvUserAs.value, "##,##0"), "mm^2", "")
                    End If
                Else
                    WriteToHTML = (DerivedParams(0, i) = "Service Moment")
                    If WriteToHTML Then
                        Ms.value = CDbl(Math.Round(DerivedParams(1, i), 0))
                        WriteToHTML = WriteToFile
                        If WriteToHTML Then
                            WriteHtmlRow("Service Moment", "", "Ms", Format(Ms.value, "##,##0"), "Nmm", "")
                        End If
                    Else
                        WriteToHTML = (DerivedParams(0, i) = "Xu")
                        If WriteToHTML Then
                            Xu.value = CDbl(Math.Round(DerivedParams(1, i), 0))
                            WriteToHTML = WriteToFile
                            If WriteToHTML Then
                                WriteHtmlRow("Depth of Neutral Axis", "", "Xu", Format(Xu.value, "##,##0"), "mm", "")
                            End If
                        Else
                            WriteToHTML = (DerivedParams(0, i) = "AscReq")
                            If WriteToHTML Then
                                ' The compression steel area "AscReq" is kept in ProvAutoAs and
                                ' handed to DeflectionChecks in that position.
                                ProvAutoAs.value = CDbl(Math.Round(DerivedParams(1, i), 0))
                                WriteToHTML = WriteToFile
                                If WriteToHTML Then
                                    WriteHtmlRow("ASC Req", "", "AscReq", Format(ProvAutoAs.value, "##,##0"), "mm^2", "")
                                End If
                            Else
                                WriteToHTML = (DerivedParams(0, i) = "bf")
                                If WriteToHTML Then
                                    ' For rectangular sections DesignFlexure stores the web width
                                    ' b under "bf", so bf is filled for either section shape.
                                    bf.value = CDbl(Math.Round(DerivedParams(1, i), 0))
                                    WriteToHTML = WriteToFile
                                    If WriteToHTML Then
                                        WriteHtmlRow("bf", "", "bf", Format(bf.value, "##,##0"), "mm", "")
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next
        val = oRBeam.fy
        Dim fs As Stress
        ' Service stress is taken as 0.58 fy. For fy = 415 this gives 240.7, which the report
        ' shows as 241. The units are copied field by field from fy.
        fs.value = val.value * 0.58
        fs.UnitForce = val.UnitForce
        fs.UnitLength = val.UnitLength
        fs.UnitString = val.UnitString
        WriteToHTML = WriteToFile
        If WriteToHTML Then
            WriteHtmlRow("Service stress ", "=0.58 * " & val.value, "fs", Format(fs.value, "##,##0"), fs.UnitString, "58% of yield stress fy")
        End If
        'gross moment of inertia 
        Dim Igr As New MomentOfInertia()
        ' Igr = b·D³/12, rounded to a whole number once it exceeds 100. For b = 300 and D = 500
        ' this gives 3,125,000,000 mm^4.
        Igr.value = IIf(b.value * Math.Pow(Dg.value, 3) / 12 > 100, Math.Round(b.value * Math.Pow(Dg.value, 3) / 12), b.value * Math.Pow(Dg.value, 3) / 12)
        WriteToHTML = WriteToFile
        If WriteToHTML Then
            astmp = "=" & b.value & "*(" & Dg.value & ")^ 3 / 12"
            WriteHtmlRow("Gross Moment of Inertia", astmp, "Igr", Format(Igr.value, "##,##0"), "mm^4", "ANNEX C IS 456")
        End If
        Dim phiMax As Double
        GetMaxDEF(oRBeam, phiMax, Chainage)
        Dim MConTmp As Double
        ' The moment constant is |phiMax · Ec · Igr| rounded to a whole number, using the phiMax
        ' value present after GetMaxDEF for this chainage.
        MConTmp = Math.Round(Math.Abs(phiMax * Ecm.value * Igr.value), 0)
        WriteToHTML = WriteToFile
        If WriteToHTML Then
            astmp = "=" & phiMax & "*(" & Ecm.value & "*" & Igr.value & ")"
            WriteHtmlRow("Moment Constant", astmp, "MCon", Format(MConTmp, "##,##0"), "constant", "reverse calculation from elastic deflection")
        End If
        ' Geometry, cover, strengths, creep coefficient, span limit and unit systems come straight
        ' from oRBeam, while the section results come from the values read above. Any name absent
        ' from the table leaves its Area, Moment or Length as constructed.
        DeflectionChecks(oRBeam, oRBeam.L, oRBeam.Dg, oRBeam.b, bf, oRBeam.dc, oRBeam.Dg, Xu, DesignedAs, ProvUserAs, ProvAutoAs, Ms, MConTmp, oRBeam.fck, fs, val, oRBeam.Es, Ecm, oRBeam.limitL, oRBeam.CreepCoeft, oRBeam.BeamTy, oRBeam.IsItSlab, oRBeam.IsIt2Way, oRBeam.inSys, oRBeam.outSys, WriteToFile)
    End Function
    ''' <summary>
    ''' Appends one parameter as a column with name, value, unit text, length unit and force unit in
    ''' rows 0 to 4. The array must already have at least five rows and one column.
    ''' </summary>
    Public Shared Sub AddDerivedParameter(ByRef DerivedParams(,) As Object, ByVal Name As String, ByVal val As Double, ByVal strUnit As String, _
    Optional ByVal LenUnits As GARDENIA.UnitSystems.LengthUnits = GARDENIA.UnitSystems.LengthUnits.mm, Optional ByVal FrcUnits As GARDENIA.UnitSystems.ForceUnits = GARDENIA.UnitSystems.ForceUnits.N)
        ' The write goes into the current last column, which is always the empty slot left by the
        ' previous call.
        DerivedParams(0, UBound(DerivedParams, 2)) = Name
        DerivedParams(1, UBound(DerivedParams, 2)) = val
        DerivedParams(2, UBound(DerivedParams, 2)) = strUnit
        DerivedParams(3, UBound(DerivedParams, 2)) = LenUnits
        DerivedParams(4, UBound(DerivedParams, 2)) = FrcUnits
        ' ReDim Preserve may only grow the last dimension, which is why parameters are stored as
        ' columns. After this line the table again ends with one empty column.
        ReDim Preserve DerivedParams(4, UBound(DerivedParams, 2) + 1)
    End Sub
    ''' <summary>
    ''' Designs the section for the absolute factored moment: it computes effective depth, neutral
    ''' axis and moment of resistance. It then chooses a singly or doubly reinforced design, checks
    ''' depth or the steel ratio, and rounds the steel up to whole bars, recording each result in
    ''' DerivedParams.
    ''' </summary>
    Public Shared Sub DesignFlexure(ByVal MaxBM As Moment, ByVal StressBlk As String, ByRef RC As RCDesignProperties, ByVal DesignParams(,) As Object, ByRef DerivedParams(,) As Object, _
                                    ByVal inSys As GARDENIA.UnitSystems.UnitSystem, ByVal outSys As GARDENIA.UnitSystems.UnitSystem, ByVal IsTEEBeam As Boolean, ByVal WriteToFile As Boolean)
        Dim DesignedAs As New Area
        Dim dia As Double
        Dim b As Double
        Dim bf As Double
        Dim D As Double
        Dim cover As Double
        Dim Stservo, gc, gs, MuTmp As Double
        Dim BarDia, ec As Double
        Dim Es, ptReq As Double
        Dim pi As Double
        Dim ProvAutoPt As New Percentage
        Dim XuMaxRatio, Xu, KayVal As Double
        Dim dBal As Double
        Dim CheckDep As String
        Dim Ds As Double
        Dim NoOfBar As Integer
        Dim Flg As Boolean
        Dim doubleReinforced As Boolean
        Dim ProvAutoAs As New Area
        Dim UserPt As New Percentage
        Flg = True
        ' 4·atan(1) equals π.
        pi = 4 * Math.Atan(1)
        Dim astmp As String
        ' The sign of MaxBM is dropped, so sagging and hogging moments are designed alike. The
        ' report row shows the conversion as MaxBM*10^6 in N mm.
        Dim val As Moment = ConvertMoment(Math.Abs(MaxBM.value), 2, 1, 1, 2, inSys, outSys)
        Dim dtmp As String
        Dim Span, SpanLeft, SpanRight As Length
        Dim WriteToHTML As Boolean = WriteToFile
        If WriteToHTML Then
            WriteHtmlRow("***********************", "*****************************", "*******", "*******", "******", "***************")
            WriteHtmlHeader1Row("DESIGN FLEXURE", "blue")
            WriteHtmlRow("***********************", "*****************************", "*******", "*******", "******", "***************")
            WriteHtmlRow("Factored moment", "=" & MaxBM.value & "*10^6", "Mu", Format(val.value, "###,##0"), "N mm", "")
        End If
        ' The converted factored moment is what DeflectionCalculations later reads as "Service
        ' Moment".
        AddDerivedParameter(DerivedParams, "Service Moment", val.value, val.UnitString, val.LengthUnit, val.ForceUnit)

        WriteToHTML = WriteToFile
        If WriteToHTML Then
            WriteHtmlHeader1Row("Stress Block", "blue")
        End If
        Span.value = RC.L.value
        Dim Df As New Length
        Df.value = RC.Df.value
        SpanLeft.value = RC.spanLEFT.value
        SpanRight.value = RC.spanRIGHT.value
        b = RC.b.value
        D = RC.Dg.value
        dia = RC.bDia.value
        cover = RC.dc.value

        Stservo = RC.fck.value
        gc = RC.gc
        gs = RC.gs
        ' Effective depth d = D − cover − dia/2. For example, D = 500, cover = 25 and dia = 16
        ' give d = 467.
        Ds = D - cover - dia / 2
        ' BarDia receives the yield stress fy and Stservo receives fck. Both are passed under
        ' these names to the helper calls below.
        BarDia = RC.fy.value
        ec = RC.Ec.value
        Es = RC.Es.value
        ' Minimum tension steel percentage from ptmin, rounded to three decimals. DesignParams(15,
        ' 0) is only ever raised to this value, never lowered.
        UserPt.value = Math.Round(ptmin(BarDia, b, Ds), 3)
        WriteToHTML = (UserPt.value > DesignParams(15, 0))
        If WriteToHTML Then
            DesignParams(15, 0) = Math.Round(UserPt.value, 3)
            WriteToHTML = WriteToFile
            If WriteToHTML Then
                WriteHtmlRow("Min Tensile Steel", "=(0.85 /" & BarDia & ") *" & b & "*" & Ds, "ptt", DesignParams(15, 0), "%", "26.5.1 IS 456 As = 0.85/fy *(b*d)")
            End If
        End If
        WriteToHTML = WriteToFile
        If WriteToHTML Then
            WriteHtmlRow("Eff depth", "=" & D & "-" & cover & "-" & dia & "/2", "d", Format(Ds, "##,##0"), "mm", "de = Dg - dc - barDia/2")
        End If
        Dim NAdistTopRebar As Double
        ' Returns a distance to the top rebar. KayVal, the neutral axis depth later recorded as
        ' "Xu", is passed in alongside XuMaxRatio and ptReq.
        NAdistTopRebar = KayTwoWrite(BarDia, gs, Es, Stservo, gc, b, Ds, KayVal, XuMaxRatio, ptReq, WriteToFile)

        Dim Xumx As Double = XuMax(BarDia, gs, Es, Ds)
        ', CHECK FOR DEPTH OF BEAM REQUIRED, CALCULATE AST REQD(SINGLY OR DOUBLY)
        If IsTEEBeam Then
            MuTmp = TEESectionMomentOfResistance(RC, UserPt, Span.value, Df.value, Ds, KayVal, XuMaxRatio, Xumx, ptReq, NAdistTopRebar, BarDia, gs, Es, Stservo, gc, ec, b, bf, SpanLeft.value, _
            SpanRight.value, RC.BeamTy, WriteToFile)
            AddDerivedParameter(DerivedParams, "bf", bf, "mm")
        Else
            ' For rectangular sections the concrete moment of resistance is rounded to a whole N
            ' mm before it is compared with the design moment.
            MuTmp = Math.Round(EmmuConcreteWrite(Stservo, b, Ds, KayVal, ptReq, NAdistTopRebar, WriteToFile))
            AddDerivedParameter(DerivedParams, "bf", b, "mm")
        End If
        doubleReinforced = False
        WriteToHTML = WriteToFile
        If WriteToHTML Then
            WriteHtmlHeader1Row("Steel Required", "blue")
        End If
        ' When the section's moment capacity is below the factored moment, compression steel is
        ' added. The tension and compression areas land in DesignedAs and ProvAutoAs.
        If MuTmp < val.value Then 'doubly reinforced design
            DoublyReinforcedSteelAreaForGivenEmmu(val.value, BarDia, Es, Stservo, gs, gc, b, Ds, KayVal, XuMaxRatio, ptReq, NAdistTopRebar, cover, ProvAutoAs.value, _
            DesignedAs.value, WriteToFile)
            doubleReinforced = True
            AddDerivedParameter(DerivedParams, "AstReq", DesignedAs.value, DesignParams(13, 3))
            AddDerivedParameter(DerivedParams, "AscReq", ProvAutoAs.value, DesignParams(13, 3))
        Else
            ' Singly reinforced: only tension steel is computed, and "AscReq" is recorded as 0 so
            ' the table always holds both names.
            DesignedAs.value = SteelAreaForGivenEmmuSinglyReinforcedWrite(UserPt.value, val.value, BarDia, gs, Es, Stservo, gc, b, Ds, WriteToFile)
            DesignedAs.UnitString = DesignParams(13, 3)
            DesignedAs.Unit = LengthUnits.mm
            AddDerivedParameter(DerivedParams, "AstReq", DesignedAs.value, DesignedAs.UnitString)
            AddDerivedParameter(DerivedParams, "AscReq", 0, DesignedAs.UnitString)
        End If

        WriteToHTML = WriteToFile
        If WriteToHTML Then 'stress block
            StressblockBeam(StressBlk, DesignParams, KayVal, NAdistTopRebar, b, D, Ds, cover, dia)
        End If
        AddDerivedParameter(DerivedParams, "Xu", KayVal, "")

        WriteToHTML = WriteToFile
        If WriteToHTML Then
            WriteHtmlHeader1Row(" ", "")
            WriteHtmlHeader1Row("Min Eff d REQD for under-reinforced", "blue")
        End If
        Dim MRCoeftFck As Double
        If IsTEEBeam Then
            'using bf
            MRCoeftFck = Math.Round(MuTmp / (Stservo * bf * (Ds ^ 2)), 3)
            astmp = "=" & MuTmp & "/(" & Stservo & "*" & bf & "*" & Ds & "^ 2)"
        Else
            MRCoeftFck = Math.Round(MuTmp / (Stservo * b * (Ds ^ 2)), 3)
            astmp = "=" & MuTmp & "/(" & Stservo & "*" & b & "*" & Ds & "^ 2)"
        End If
        WriteToHTML = WriteToFile
        If WriteToHTML Then
            WriteHtmlRow("MR Coefft", astmp, "k", Format(MRCoeftFck, " 0.000"), "Constant", "0.138 for fe 415 (= Mu/ fck * B * de^2)")
        End If
        If doubleReinforced Then
            WriteToHTML = WriteToFile
            If WriteToHTML Then
                WriteHtmlHeader1Row("Beam designed as doubly reinforced", "blue")
            End If
            ' For a doubly reinforced design the check is on the tension steel ratio. With 1,500
            ' mm² on 300 × 467 this gives 1.071%, which must not exceed ptMax.
            UserPt.value = Math.Round(DesignedAs.value * 100 / (b * Ds), 3)
            If UserPt.value > RC.ptMax.value Then
                Flg = False
                WriteToHTML = WriteToFile
                If WriteToHTML Then
                    WriteHtmlHeader1Row("DESIGN FAILED Depth Inadequate", "red")
                    CloseHTMLFile()
                End If
                ' On failure the method returns before any "AstProv", "ptProv" or "AscProv" entry
                ' is added. The report file is closed only if one was being written.
                Exit Sub
            End If
        Else
            ' For singly reinforced sections the depth needed for a balanced design is compared
            ' with the actual effective depth instead. Flg is also passed into this check.
            dBal = Math.Round(CheckForDepthWrite(val.value, BarDia, gs, ec, Es, Stservo, gc, b, Ds, WriteToFile, Flg))
            If dBal > Ds Then
                Flg = False
                If WriteToFile Then
                    WriteHtmlHeader1Row("DESIGN FAILED Depth Inadequate", "red")
                    CloseHTMLFile()
                End If
                Exit Sub
            End If
        End If
        ' Bars are sized only while Flg is still True after the checks above.
        If (Flg) Then
            ' Bar count = ceiling(As / (π·dia²/4)), with a minimum of 2 bars. For example, 900 mm²
            ' with 16 mm bars is 900/201.06 = 4.48, so 5 bars are used.
            NoOfBar = CInt(Math.Ceiling(DesignedAs.value / ((pi * (dia ^ 2)) / 4)))
            dtmp = "=" & Format(DesignedAs.value, "###,##0") & "/ (PI() *" & dia & "^ 2 / 4)"
            If NoOfBar < 2 Then
                NoOfBar = 2
            End If
            ' The provided area is rounded from the whole bar count, so 5 × 201.06 gives 1,005
            ' mm², and pt = 100·1005/300/467 = 0.717%.
            DesignedAs.value = Math.Round(NoOfBar * pi * (dia ^ 2) / 4, 0)
            AddDerivedParameter(DerivedParams, "AstProv", DesignedAs.value, DesignedAs.UnitString)
            UserPt.value = Math.Round(100 * DesignedAs.value / b / Ds, 3)
            AddDerivedParameter(DerivedParams, "ptProv", UserPt.value, DesignParams(15, 3))
            If WriteToFile Then
                WriteHtmlHeader1Row("Steel Provided", "blue")
                WriteHtmlRow("No of bars reqd " & dia & "mm dia", dtmp, "&phi;", CStr(NoOfBar), "Nr", "Limited to min 2")
                WriteHtmlRow("Area provided", "", "Ast", DesignedAs.value, "mm^2", "")
            End If
            'Code to find steel required for comp face
            If doubleReinforced Then    'compression steel reqd 
                ' Compression bars use the same bar diameter and the same minimum of 2 bars as the
                ' tension face.
                NoOfBar = CInt(Math.Ceiling(ProvAutoAs.value / ((pi * (dia ^ 2)) / 4)))
                If NoOfBar < 2 Then
                    NoOfBar = 2
                End If
                ProvAutoAs.value = Math.Round(NoOfBar * pi * (dia ^ 2) / 4, 0)
                AddDerivedParameter(DerivedParams, "AscProv", ProvAutoAs.value, ProvAutoAs.UnitString)
                'now calculate ptComp=100*AscProv/b/d
                ProvAutoPt.value = Math.Round(100 * ProvAutoAs.value / b / Ds, 3)
            Else
                ' Without compression steel the report shows two bars with no formula, and
                ' ProvAutoAs is recorded unchanged as "AscProv".
                NoOfBar = 2
                dtmp = ""
                dia = RC.bDia.value
                AddDerivedParameter(DerivedParams, "AscProv", ProvAutoAs.value, DesignedAs.UnitString)
            End If
            If WriteToFile Then
                WriteHtmlRow("No of bars reqd " & dia & "mm dia", dtmp, "&phi;", NoOfBar, "Nr", "Limited to min 2")
                WriteHtmlRow("Area provided", "", "Asc", ProvAutoAs.value, "mm^2", "")
            End If
        End If
    End Sub
End Class
