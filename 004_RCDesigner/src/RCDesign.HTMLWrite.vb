' Builds an HTML calculation sheet for reinforced-concrete design, with one table row per step
' giving a caption, the formula with actual numbers filled in, a symbol, the value, the unit and a
' reference. KayWrite calls KayTwoWrite, which calls KayOneWrite, which calls XuMaxWrite; Xu, Xp
' and k1 travel back up through ByRef parameters so each later step reuses the earlier results.
' Most functions compute their value whatever their write flag says and emit rows only when it is
' True, so one chain serves both silent calculation and report output. Every row goes through
' WriteLine, so the output file has to be opened first and closed last, as
' TryNotepaOutputHTMLFiles does.
Option Explicit On

Partial Public Class RCDesign


    Public Sub ShowDriveList()
        Dim d, dc, n
        Dim msg

        ' Late-bound FileSystemObject; d, dc and n are untyped so the COM drive properties are
        ' resolved at run time.
        Dim fso = CreateObject("Scripting.FileSystemObject")
        dc = fso.Drives

        For Each d In dc
            msg = msg & d.DriveLetter & " - "
            ' Drives of type 3 report their share name; other drives report a volume name only
            ' when IsReady, so an empty drive does not raise an error.
            If d.DriveType = 3 Then
                n = d.ShareName
            ElseIf d.IsReady Then
                n = d.VolumeName
            Else
                n = ""
            End If
            msg = msg & n & vbCrLf
        Next
        MsgBox(msg)
    End Sub

    ''' <summary>
    ''' Opens HTML, BODY and TABLE without closing them, so the rows written afterwards land inside
    ''' this table; the blue empty row, the seven column headings and a plain empty row form the
    ''' sheet header.
    ''' </summary>
    Shared Sub WriteHtmlTitleRow(ByVal Title As String, ByVal IsStyle As Boolean)
        Call WriteLine("<HTML>")
        If IsStyle Then
        End If

        Call WriteLine("<BODY>")
        Call WriteLine("<SPAN style='font-weight:bold; color: red;'>" & Title & "</SPAN>")
        Call WriteLine("<TABLE>")
        WriteHtmlHeader1Row("", "blue")
        Call WriteLine("<TR><TD> Caption </TD><TD> Calculation </TD><TD> Symbol </TD><TD>=</TD><TD>Value</TD><TD>Unit</TD><TD>Reference OR Explanation</TD></TR>")
        WriteHtmlHeader1Row("", "")
    End Sub

    ''' <summary>
    ''' Writes a blue title and opens a table, then builds one row from Columns.
    ''' </summary>
    Shared Sub WriteHtmlTitleTableRow(ByVal Title As String, ByVal IsStyle As Boolean, ByVal Columns() As String)
        Dim RowData As String
        If IsStyle Then
        End If

        Call WriteLine("<SPAN style='font-weight:bold; color: blue;'>" & Title & "</SPAN>")
        Call WriteLine("<TABLE>")
        WriteHtmlHeader1Row("", "blue")
        RowData = "<TR><TD>"
        ' Every column except the last is followed by a cell separator. Columns must hold at least
        ' one element, because an empty array makes the last index -1.
        For i As Integer = 0 To UBound(Columns) - 1
            RowData += Columns(i) & "</TD><TD>"
        Next
        ' For the last column
        RowData += Columns(UBound(Columns)) & "</TD></TR>"
        Call WriteLine(RowData)
    End Sub

    Shared Sub WriteHtmlHeader1Row(ByVal Caption As String, ByVal color As String)
        ' Writes a single caption cell coloured by color, padded with three empty cells; an empty
        ' caption gives a spacer row.
        Call WriteLine("<TR><TD><b><SPAN style='font-weight:normal; color:" & color & ";'>" & Caption & "</SPAN></b></TD><TD></TD><TD></TD><TD></TD></TR>")
    End Sub

    Shared Sub WriteHtmlRow(ByVal Caption As String, ByVal Calculation As String, ByVal Symbol As String, ByVal value As String, Optional ByVal Unit As String = "", Optional ByVal Reference As String = "")
        ' Cells follow the header order written by WriteHtmlTitleRow, with a literal "=" cell
        ' between Symbol and value; Unit and Reference default to empty cells.
        Call WriteLine("<TR><TD>" & Caption & "</TD><TD>" & Calculation & "</TD><TD>" & Symbol & "</TD><TD>=</TD><TD>" & value & "</TD><TD>" & Unit & "</TD><TD>" & Reference & "</TD></TR>")
    End Sub


    Public Sub TryNotepaOutputHTMLFiles()
        Dim htmlname As String = "Output"

        ' The file is created and opened before any WriteLine call and closed after the last one;
        ' it gets a skeleton page holding one empty row.
        CreateOutPutHTMLFile(htmlname)
        OpenHTMLFile(htmlname)

        Call WriteLine("<HTML>")
        Call WriteLine("<BODY>")
        Call WriteLine("<SPAN style='font-weight:bold; color: red;'>" & "" & "</SPAN>")
        Call WriteLine("<TABLE>")
        Call WriteLine("<TR><TD></TD><TD>=</TD><TD></TD><TD></TD></TR>")
        Call WriteLine("</TABLE>")
        Call WriteLine("</BODY>")
        Call WriteLine("</HTML>")
        CloseHTMLFile()

    End Sub
    Shared Function XuMaxWrite(ByVal fy As Double, ByVal gs As Double, ByVal Es As Double, ByVal d As Double, ByVal IsWrite As Boolean)
        ' Ultimate steel strain is the design yield strain fy/gs/Es plus 0.002. Example: fy=415,
        ' gs=1.15, Es=200000 gives 0.0018043+0.002=0.0038043.
        Dim val As Double = ((fy / gs / Es) + 0.002)
        Dim vals, writeHTML As String
        ' From the strain diagram, with 0.0035 at the top fibre, continuing the example:
        ' 0.0035/(0.0035+0.0038043)=0.479, so d=500 gives XuMax≈239.6 mm. The unrounded value is
        ' returned; only the written row shows 240.
        Dim XuMax As Object = 0.0035 / (0.0035 + val) * d
        vals = Math.Round(val, 4)
        writeHTML = "=(0.0035 / (0.0035 +" & vals & ")) *" & d

        If IsWrite = True Then
            WriteHtmlRow("Ultimate strain in steel", "=(" & fy & "/" & gs & "/" & Es & ")+0.002", "esu", Math.Round(val, 4), "Constant", "((fy / gs / Es) + 0.002")
            WriteHtmlRow("Limiting depth of N-A", writeHTML, "Xu", Math.Round(XuMax, 0), "mm", "(0.0035 / (0.0035 + esu)) * d OR " & Math.Round((0.0035 / (0.0035 + val)), 2) & "d")
        End If

        Return XuMax


    End Function

    Shared Function KayOneWrite(ByVal fy As Double, ByVal gs As Double, ByVal Es As Double, ByVal fck As Double, ByVal gc As Double, ByVal b As Double, ByVal d As Double, ByRef Xu As Double, ByRef Xp As Double, ByVal IsWrite As Boolean)

        Dim KValue As Double
        Dim writeHTML As String
        Dim k1Value As String
        Dim Allk1Val As Object
        ' Xu receives the unrounded limiting depth through ByRef, so callers see it too.
        KValue = XuMaxWrite(fy, gs, Es, d, IsWrite)
        Xu = KValue
        ' Xp is rounded to whole millimetres before it feeds k1 and k2. Example: Xu=239.6 gives
        ' 0.002*239.6/0.0035=136.9, so Xp=137.
        Xp = Math.Round((0.002 * Xu) / 0.0035, 0)

        'K-1 Writing
        Allk1Val = Math.Round(((2 / 3 / gc) * fck * Xu * b) - ((2 / 3 / gc) * fck * Xp / 3 * b), 4)
        ' Example: gc=1.5, Xu=239.6, Xp=137 gives 0.4444*(1-0.1906)=0.3597, so k1=0.36 after
        ' rounding to 2 places.
        Allk1Val = Math.Round(((Allk1Val / fck) / Xu) / b, 2)

        If IsWrite = True Then
            ' The formula text shows Xu rounded to whole millimetres, so the displayed expression
            ' can differ slightly from the value computed from the unrounded Xu.
            k1Value = Math.Round(Xu, 0)
            writeHTML = "=(((" & 2 & "/" & 3 & "/" & gc & ")*" & fck & "*" & k1Value & "*" & b & ")-((" & 2 & "/" & 3 & "/" & gc & ")*" & fck & "*" & Xp & "/" & 3 & "*" & b & "))/" & fck & "/" & k1Value & "/" & b
            WriteHtmlRow("Parabolic depth", "=0.002*" & k1Value & "/ 0.0035", "Xp", Xp, "mm", "0.002 * Xu / 0.0035")
            WriteHtmlRow("Area Constant", writeHTML, "k1", Allk1Val, "Constant", "0.364 * fck * x * b ; == 0.36 cl 38.1 of IS 456-2000 {(((2 / 3 / gc) * fck * X * B) - ((2 / 3 / gc) * fck * X1 / 3 * B))}")

        End If

        Return Allk1Val

    End Function

    Shared Function KayTwoWrite(ByVal fy As Double, ByVal gs As Double, ByVal Es As Double, ByVal fck As Double, ByVal gc As Double, ByVal b As Double, ByVal d As Double, ByRef Xu As Double, ByRef Xp As Double, ByRef k1 As Double, ByVal IsWrite As Boolean)

        Dim Xubar_x As String
        Dim v As Object
        Dim lines As String

        ' Sets Xu, Xp and k1 for the caller through ByRef before k2 is computed.
        k1 = KayOneWrite(fy, gs, Es, fck, gc, b, d, Xu, Xp, IsWrite)

        ' k2 is Xu minus the stress block's first moment divided by its force k1*fck*Xu*b, taken
        ' as a fraction of Xu. Example: Xu=239.6, Xp=137, gc=1.5, k1=0.36 gives
        ' (239.6-139.8)/239.6≈0.417.
        v = Math.Round(((Xu - (((2 / 3 / gc) * fck * Xu * b * (Xu / 2) - (2 / 3 / gc * fck * b * Xp ^ 2 / 12)) / (k1 * fck * Xu * b))) / Xu), 3)

        If IsWrite = True Then

            Xubar_x = Math.Round(Xu, 0)
            lines = "=(" & Xubar_x & " - (((" & 2 & "/" & 3 & "/" & gc & ") * " & fck & "*" & Xubar_x & "*" & b & "*(" & Xubar_x & "/" & 2 & ") - ((" & 2 & "/" & 3 & "/" & gc & ") *" & fck & "*" & b & "*" & Xp & "^ 2 /" & 12 & "))/(" & k1 & "*" & fck & "*" & Xubar_x & "*" & b & "))) /" & Xubar_x
            WriteHtmlRow("Centroid Constant", lines, "k2", v, "Constant", "0.416 OR say 0.42 as per IS 456 clause 37.1c ((X - (((2 / 3 / gc) * fck * X * B * (X / 2) - ((2 / 3 / gc) * fck * B * X1 ^ 2 / 12)) / (k1 * fck * X * B))) / X)")

        End If

        Return v

    End Function

    Shared Function EmmuConcreteWrite(ByVal fck As Double, ByVal b As Double, ByVal d As Double, ByVal Xu As Double, ByVal k1 As Double, ByVal k2 As Double, ByVal IsWrite As Boolean)

        ' Limiting moment = force of the stress block times the lever arm d-k2*Xu, in N-mm when b
        ' and d are in mm.
        Dim vMuOne As Object = k1 * fck * Xu * b * (d - (k2 * Xu))
        Dim XubarWithoutDigit, formulaStrings As String

        XubarWithoutDigit = Math.Round(Xu, 0)
        formulaStrings = "=" & k1 & "*" & fck & "*" & XubarWithoutDigit & "*" & b & "*(" & d & "-(" & k2 & "*" & XubarWithoutDigit & "))"

        If IsWrite = True Then
            ' The value cell is thousands-grouped with no decimals; the returned value is
            ' unformatted.
            WriteHtmlRow("MR of Concrete", formulaStrings, "Mu,lim", Format(vMuOne, "##,##0"), "N-mm ", "k1 * fck * xu * B * (d - (k2 * xu))")
        End If

        Return vMuOne
    End Function


    Shared Function KayWrite(ByVal fy As Double, ByVal gs As Double, ByVal Ec As Double, ByVal Es As Double, ByVal fck As Double, ByVal gc As Double, ByVal b As Double, ByVal d As Double, ByVal IsWrite As Boolean) As Double
        Dim vMuOne, vk As Double
        Dim ES_Muk, formulaStrings As String
        Dim vMu, k1Tok2, vb, vd As Double
        ' vb, vd and vMuOne receive Xu, Xp and k1 through ByRef, and the return value is k2;
        ' EmmuConcreteWrite needs that order of arguments.
        k1Tok2 = KayTwoWrite(fy, gs, Es, fck, gc, b, d, vb, vd, vMuOne, IsWrite)
        vMu = EmmuConcreteWrite(fck, b, d, vb, vMuOne, k1Tok2, IsWrite)


        ' Dimensionless moment coefficient k = Mu/(fck*b*d^2), rounded to 3 places.
        vk = Math.Round(vMu / (fck * b * (d ^ 2)), 3)
        ES_Muk = FormatNumber(vMu, 0, TriState.True, TriState.True, TriState.True)

        formulaStrings = "=" & ES_Muk & "/(" & fck & "*" & b & "*" & (d ^ 2) & ")"

        If IsWrite = True Then
            WriteHtmlRow("MR Coefft", formulaStrings, "k", vk, "Constant", "0.138 for fe 415 (= Mu/ fck * B * d^2)")
        End If

        Return vk

    End Function


    Shared Function EstimatedDepthOfSlabWrite(ByVal Lx As Double, ByVal Units As String, ByVal IsOneWay As Boolean, Optional ByVal IsSimplySupported2Way As Boolean = True)

        Dim dEstmt As Object
        ' Effective depth comes from span/ratio: 28 for simply supported two-way, 32 for
        ' continuous two-way, 25 for one-way. Example: Lx=4000 mm two-way simply supported gives
        ' 142.86. A row is always written.
        If IsOneWay = False Then
            If IsSimplySupported2Way = True Then
                dEstmt = Lx / 28
                WriteHtmlRow("Estimated effective depth", "=" & Lx & "/28", "d(estd)", Lx / 28, Units, "For Two Way - simply supported: Lx/28")
            Else
                dEstmt = Lx / 32
                WriteHtmlRow("Estimated effective depth", "=" & Lx & "/32", "d(estd)", Lx / 32, Units, "For Two Way - Contineous: Lx/32")
            End If
        Else
            dEstmt = Lx / 25
            WriteHtmlRow("Estimated effective depth", "=" & Lx & "/25", "d(estd)", Lx / 25, Units, "For One Way : Lx/25")
        End If

        Return dEstmt

    End Function

    Shared Function CheckForDepthWrite(ByVal Mu As Double, ByVal fy As Double, ByVal gs As Double, ByVal Ec As Double, ByVal Es As Double, ByVal fck As Double, ByVal gc As Double, ByVal b As Double, ByVal d As Double, ByVal WriteToFile As Boolean, ByVal PASS As Boolean) As Double
        Dim dMinReq, dReturn As Double
        Dim HtmlFormula As String
        Dim KayValue As Double = Kay(fy, gs, Ec, Es, fck, gc, b, d)
        ' Abs makes the sign of Mu irrelevant, so hogging and sagging moments give the same
        ' required depth, from Mu = k*fck*b*d^2 solved for d.
        dMinReq = Math.Sqrt(Math.Abs(Mu / (KayValue * fck * b)))

        ' Both branches return dMinReq, the required depth, whether or not it exceeds the supplied
        ' d.
        If dMinReq > d Then
            dReturn = dMinReq
            PASS = False
        Else
            dReturn = dMinReq
        End If

        If WriteToFile = True Then
            HtmlFormula = "=Sqrt(" & Format(Mu, "##,##0") & "/ (" & KayValue & "*" & fck & "*" & b & "))"
            WriteHtmlRow("Min Depth", HtmlFormula, "dr", Math.Round(dMinReq, 0), "mm", "Using formula Mu = k * fck * B * d^2")
        End If

        Return dReturn

    End Function

    Shared Function SteelAreaForGivenEmmuSinglyReinforcedWrite(ByVal ptmin As Double, ByVal MuNmm As Double, ByVal fy As Double, ByVal gs As Double, ByVal Es As Double, ByVal fck As Double, ByVal gc As Double, ByVal b As Double, ByVal d As Double, ByVal IsWrite As Boolean)
        Dim vMRs As Double = 0
        Dim v As Double
        Dim Xu, Xp, k1With2Dig, k2With2Dig, Astreturn As Double
        Dim html, writingHTML As String
        Dim vData As Object


        v = ptmin
        ' Xu, Xp and k1With2Dig are filled through ByRef by KayTwo, and its result is stored as
        ' k2With2Dig.
        k2With2Dig = KayTwo(fy, gs, Es, fck, gc, b, d, Xu, Xp, k1With2Dig)


        ' Trial search: starting at ptmin, raise pt by 0.02 until the moment of resistance exceeds
        ' |Mu|. The cap stops the search once pt passes 4, which leaves pt just above 4 rather
        ' than a value meeting Mu.
        Do
            vMRs = EmmuSteel(fy, gs, Es, fck, gc, b, d, v, k1With2Dig, k2With2Dig)
            If vMRs > Math.Abs(MuNmm) Then
                Exit Do

            Else
                v += 0.02

                If v > 4 Then
                    If IsWrite = True Then
                        WriteHtmlHeader1Row("Design exceeds max permissble steel", "red")
                    End If
                    Exit Do
                End If
            End If
        Loop Until vMRs > Math.Abs(MuNmm)


        ' Ast = pt*b*d/100. Example: pt=0.5, b=230, d=500 gives 575 mm^2.
        Astreturn = (v * b * d) / 100
        vData = Astreturn

        If IsWrite = True Then
            ' Rounding to 3 places absorbs the drift from adding 0.02 repeatedly, so an unchanged
            ' pt is recognised. In that case ptmin alone is sufficient and no Steel Area row is
            ' written.
            If Math.Round(v, 3) = Math.Round(ptmin, 3) Then
                WriteHtmlRow("Steel Percentage %", "=" & Math.Round(v, 3), "pt", Math.Round(v, 3), "%", "ptMin = " & Math.Round(ptmin, 3) & " produces higher Moment of Resistance than " & Math.Round(MuNmm, 0))
                writingHTML = "= " & b & "*(" & d & "^" & 2 & ") * ((" & fy & "/" & gs & " ) * (" & Math.Round(v, 3) & "/" & 100 & " ) * (" & 1 & "-(" & Math.Round(k2With2Dig, 3) & " * (" & fy & "/" & gs & ") / (" & Math.Round(k1With2Dig, 3) & "*" & fck & ") * (" & Math.Round(v, 3) & "/" & 100 & "))))"
                WriteHtmlRow("MR Produced > than Factored Moment", writingHTML, "MRs", Format(vMRs, "###,##0"), "N mm", "B * (d ^ 2) * ((fy / gs) * (pt / 100) * (1 - (k2 * (fy / gs) / (k1 * fck) * (pt / 100))))")
            Else

                ' The reference cites pt-0.02 as the last trial that fell short of Mu.
                WriteHtmlRow("Steel Percentage %", "=" & Math.Round(v, 3), "pt", Math.Round(v, 3), "%", "By trials; pt = " & Math.Round(v, 3) - 0.02 & " produces lower Moment of Resistance than " & Math.Round(MuNmm, 0))
                writingHTML = "= " & b & "*(" & d & "^" & 2 & ") * ((" & fy & "/" & gs & " ) * (" & Math.Round(v, 3) & "/" & 100 & " ) * (" & 1 & "-(" & Math.Round(k2With2Dig, 3) & " * (" & fy & "/" & gs & ") / (" & Math.Round(k1With2Dig, 3) & "*" & fck & ") * (" & Math.Round(v, 3) & "/" & 100 & "))))"
                WriteHtmlRow("MR with steel % " & Math.Round(v, 3), writingHTML, "MR", Format(vMRs, "###,##0"), "N mm", "B * (d ^ 2) * ((fy / gs) * (pt / 100) * (1 - (k2 * (fy / gs) / (k1 * fck) * (pt / 100))))")

                html = "=" & v & "*" & b & "*" & d & "/" & 100
                WriteHtmlRow("Steel Area", html, "Ast", Math.Round(Astreturn, 0), "mm^2", "Ast = pt * B * d / 100")

            End If
        End If

        vData = Astreturn
        Return vData

    End Function
    Public Function ptMinWriteBeams(ByVal fy As Double, ByVal b As Double, ByVal d As Double, ByVal Purpose As String, ByVal IsWrite As Boolean)

        Dim AstMin, Factor As Double
        Dim ptMin As Object
        Dim Cl, AstMinHtml As String
        ' Any other Purpose leaves Factor at zero and Cl empty, so ptMin comes out 0.
        If Purpose = "Beam" Then
            Cl = "IS 456 cl 26.5.1 min As = 0.85/fy *(b*d)"
            Factor = 0.85
        ElseIf Purpose = "Shear" Then
            Cl = "IS 456 cl 26.5.1.6 min Asv >= 0.40/fy *(b*StirrupSpacing)"
            Factor = 0.4
        End If

        AstMinHtml = "=(" & Factor & "/" & fy & ") * 100"

        ' b and d cancel in ptMin, so the result is Factor/fy*100 for any non-zero b and d.
        ' Example: fy=415 for a beam gives 0.85/415*100≈0.205%.
        AstMin = (Factor / fy) * b * d
        ptMin = (AstMin / (b * d)) * 100

        If IsWrite = True Then
            WriteHtmlRow("Minimum Steel % Required", AstMinHtml, "ptMin", Math.Round(ptMin, 3), "%", Cl)
        End If

        Return ptMin

    End Function


End Class
