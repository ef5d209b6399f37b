' Writes an HTML calculation report and draws on HTML canvases in it. The slab helpers compute a
' minimum steel percentage and a bar spacing from a steel percentage, and can emit each result as
' a report row with the formula that produced it. The tag helpers open and close the page; the
' canvas helpers each emit a self-contained script block that looks up a canvas by id and draws
' one shape. Each script runs when the browser reaches it, so HTMLCanvas or HTMLCanvasWithEvents
' must write the canvas element before any drawing call that names it. Style settings such as
' globalAlpha and line dash stay on the shared 2D context and carry into later scripts on the same
' canvas that do not set them.
Partial Public Class RCDesign

    ''' <summary>
    ''' Takes the larger of two minimum steel areas: 0.12% of b*d, and the area of minDia bars
    ''' placed at maxSpacing. Math.Atan(1) is PI/4, so b/maxSpacing*Atan(1)*minDia^2 is bars per
    ''' width times one bar's area. Example: b=1000, d=150, minDia=8, maxSpacing=300 gives 180
    ''' against 1000/300*0.7854*64 ≈ 167.6, so MinAst=180 and the result is 180/150000*100 = 0.12%.
    ''' </summary>
    Public Function ptMinWriteSlabs(ByVal fy As Double, ByVal b As Double, ByVal d As Double, ByVal minDia As Double, ByVal maxSpacing As Double, ByVal IsWrite As Boolean)
        Dim MinAst As Double
        Dim strFormula As String
        Dim CoeffMin As Double
        Dim C1 As String

        C1 = "IS 456 cl 26.5.2.1 min As = 0.12*b*d/100 for deformed bars"

        CoeffMin = 0.12 'Fe 415
        'IS 456 cl 26.5.2.1 min As = 0.12*b*d/100 for deformed bars, IS 456 cl 26.5.2.1 max of {0.12*bd/100,b/s*PI/4 *mindia²} for deformed bars

        MinAst = IIf(CoeffMin * b * d / 100 > b / maxSpacing * Math.Atan(1) * minDia ^ 2, CoeffMin * b * d / 100, b / maxSpacing * Math.Atan(1) * minDia ^ 2)
        ' Converts the governing area back to a percentage of b*d, which is what
        ' BarSpacingFromPtWrite takes as pt.
        ptMinWriteSlabs = MinAst / (b * d) * 100

        ' The formula text only records the calculation for the report; the result comes from the
        ' IIf above. The row value is rounded to 3 places, but the returned value is not.
        strFormula = "= Max((" & CoeffMin & "*" & b & "*" & d & "/ 100),(" & b & "/ " & maxSpacing & "* Math.Atan(1) *" & minDia & "^ 2))"

        If IsWrite Then
            WriteHtmlRow("Minimum Steel % Required", strFormula, "ptMin", Math.Round(ptMinWriteSlabs, 3), "%", "Max (Value * B * d / 100), (B / maxSpacing * PI/4 * MinDia ^ 2); IS 456 cl 26.5.2.1 min As = 0.12*b*d/100 for deformed bars")
        End If

    End Function

    ''' <summary>
    ''' Converts a steel percentage into a centre-to-centre spacing for one bar size. It finds the
    ''' area needed over width b, divides that by one bar's area to get the bar count, and divides b
    ''' by that count.
    ''' </summary>
    Public Function BarSpacingFromPtWrite(ByVal pt As Double, ByVal b As Double, ByVal d As Double, ByVal dia As Double, ByVal IsWrite As Boolean) As Double
        Dim temp As Double
        Dim SpacingReqRaw As Double
        Dim Ast As Double
        Dim PI = 4 * Math.Atan(1)
        ' The required area, in the units of b times d; pt is a percentage, hence the division by
        ' 100.
        Ast = (pt * b * d / 100)
        ' If pt is 0, Ast is 0 and this becomes b/0, so the spacing is positive infinity rather
        ' than an error.
        temp = b / (Ast / ((PI * dia ^ 2 / 4)))
        ' The spacing is rounded to whole units, then to tens. Math.Round uses round-half-to-even,
        ' so ties on the tens go to the even ten. Example: pt=0.3, b=1000, d=150, dia=10 gives
        ' Ast=450 and 1000*78.54/450 ≈ 174.53 → 175 → 17.5 → 18 → 180. A raw 165 would give 16.5 →
        ' 16 → 160.
        temp = Math.Round(Math.Round(temp, 0) / 10, 0) * 10
        SpacingReqRaw = temp

        Dim strFormula As String
        strFormula = "=Math.Round(Math.Round(" & (b) & "/(" & Ast & "/ (" & Math.Round(PI, 3) & "*" & dia & "^" & 2 & "/" & 4 & ")) ," & 0 & ") /" & 10 & "," & 0 & ") *" & 10
        ' The label embeds dia and the rounded spacing, e.g. "#10@180c/c".
        WriteHtmlRow("Spacing Required: #" & dia & "@" & temp & "c/c", strFormula, "Spacing", Math.Round(temp, 0), "mm", "B / (Ast / (PI * dia ^ 2 / 4)) & rounded to nearest 10 mm")

        ' Despite the name, SpacingReqRaw holds the rounded spacing.
        BarSpacingFromPtWrite = SpacingReqRaw
    End Function

    ''' <summary>
    ''' The same calculation as the instance overload, with one bar-size step. If the unrounded
    ''' spacing falls below RC.minSp.value, dia is raised by 2 and the spacing is recomputed.
    ''' Because dia is ByRef, the caller receives the enlarged bar size.
    ''' </summary>
    Public Shared Function BarSpacingFromPtWrite(ByRef RC As RCDesignProperties, ByVal pt As Double, ByVal b As Double, ByVal d As Double, ByRef dia As Double, ByVal IsWrite As Boolean) As Double
        Dim temp As Double
        Dim SpacingReqRaw As Double
        Dim Ast As Double
        Dim PI = 4 * Math.Atan(1)
        Ast = (pt * b * d / 100)
        temp = b / (Ast / ((PI * dia ^ 2 / 4)))
        ' This raw value is overwritten after rounding, so the function returns the rounded
        ' spacing.
        SpacingReqRaw = temp

        ' The test is made once, on the unrounded spacing. The recomputed spacing is not checked
        ' again and may still be below minSp. Example with minSp=25: pt=2, b=1000, d=200, dia=10
        ' gives Ast=4000 and spacing ≈ 19.6, so dia becomes 12 and spacing ≈ 28.3, which rounds to
        ' 30.
        If temp < RC.minSp.value Then 'if spacing<minSp(i.e 25mm) then dia=dia+2mm &space=b/(Ast/(pi*(d+2)&2/4))
            dia = dia + 2
            temp = b / (Ast / ((PI * dia ^ 2 / 4)))
        End If


        ' Same rounding as the instance overload: to whole units, then to tens, with ties to even.
        temp = Math.Round(Math.Round(temp, 0) / 10, 0) * 10
        SpacingReqRaw = temp

        If IsWrite Then
            Dim strFormula As String
            strFormula = "=Math.Round(Math.Round(" & (b) & "/(" & Ast & "/ (" & Math.Round(PI, 3) & "*" & dia & "^" & 2 & "/" & 4 & ")) ," & 0 & ") /" & 10 & "," & 0 & ") *" & 10
            ' The label and formula use dia after any increase, so the report shows the bar size
            ' actually used.
            WriteHtmlRow("Spacing Required: #" & dia & "@" & temp & "c/c", strFormula, "Spacing", Math.Round(temp, 0), "mm", "B / (Ast / (PI * dia ^ 2 / 4)) & rounded to nearest 10 mm")
        End If

        BarSpacingFromPtWrite = SpacingReqRaw
    End Function
    ''' <summary>
    ''' Writes a coloured header row, then one report row per material or safety parameter, in the
    ''' order given. The values are only written, not checked or stored.
    ''' </summary>
    Public Sub DesignParameters(ByVal gf As Double, ByVal gs As Double, ByVal gc As Double, ByVal Es As Double, ByVal Ec As Double, ByVal fck As Double, ByVal fy As Double, ByVal wc As Double)
        WriteHtmlHeader1Row("Design Parameters", "blue")

        ' In these rows the unit column holds "Constant", because safety factors have no unit.
        WriteHtmlRow("Partial Safety Factor for Loads", "Limit State of Collapse (DL+LL)", "gf", gf, "Constant", "Cl.36.4.1 of IS 456-2000")
        WriteHtmlRow("Partial Safety Factor for Steel", "", "gs", gs, "Constant", "Cl.36.4.1 of IS 456-2000")
        WriteHtmlRow("Partial Safety Factor for Concrete", "", "gc", gc, "Constant", "Cl.36.4.1 of IS 456-2000")
        WriteHtmlRow("Elasticity of Steel", "", "Es", Es, "N/mm^2", "Cl 5.6.3 of IS 456-2000")
        WriteHtmlRow("Elasticity of Concrete", "", "Ec", Ec, "N/mm^2", "Cl 6.2.3.1 of IS 456-2000")
        WriteHtmlRow("Characteristic strength Concrete", "", "fck", fck, "N/mm^2", "")
        WriteHtmlRow("Characteristic strength Steel", "", "fy", fy, "N/mm^2", "")
        WriteHtmlRow("Concrete Weight", "", "wc", wc, " kN/Cum", "")

    End Sub

    ''' <summary>
    ''' Opens a plain page with no style block. Do not also call WriteHtmlStartTagWithStyle, since
    ''' both write the HTML tag.
    ''' </summary>
    Public Sub WriteHtmlStartTag()
        WriteLine("<HTML>")
        WriteLine("<BODY>")
    End Sub
    ''' <summary>
    ''' Leaves a style block open, so the caller writes CSS rules next and then calls
    ''' WriteHtmlEndStyleTag.
    ''' </summary>
    Public Sub WriteHtmlStartTagWithStyle()
        WriteLine("<HTML>")
        WriteLine("<head>")
        WriteLine("<Style>")
    End Sub
    ''' <summary>
    ''' Closes the style and head sections and opens BODY, so it takes the place of
    ''' WriteHtmlStartTag in a styled page.
    ''' </summary>
    Public Sub WriteHtmlEndStyleTag()
        WriteLine("</Style>")
        WriteLine("</head>")
        WriteLine("<BODY>")
    End Sub
    ''' <summary>
    ''' Closes what either opening sequence began.
    ''' </summary>
    Public Sub WriteHtmlEndTag()
        WriteLine("</BODY>")
        WriteLine("</HTML>")
    End Sub
    ''' <summary>
    ''' Puts a canvas element into the formula column of a report row, so the drawing sits inside
    ''' the table. CanvasName serves as both the row label and the element id that later drawing
    ''' calls pass.
    ''' </summary>
    Public Shared Sub HTMLCanvas(ByVal CanvasName As String, ByVal CanvasW As Double, ByVal CanvasH As Double, ByVal Symbol As String, ByVal value As String, ByVal Units As String, ByVal Ref As String)
        WriteHtmlRow(CanvasName, "<canvas id='" & CanvasName & "'width='" & CanvasW & "'height='" & CanvasH & "'></canvas>", Symbol, value, Units, Ref)
    End Sub
    ''' <summary>
    ''' e1 to e4 are written as raw attribute text inside the canvas tag, e.g. an onmousemove
    ''' handler. An empty string leaves only an extra space.
    ''' </summary>
    Public Shared Sub HTMLCanvasWithEvents(ByVal CanvasName As String, ByVal CanvasW As Double, ByVal CanvasH As Double, ByVal Symbol As String, ByVal value As String, ByVal Units As String, ByVal Ref As String, ByVal e1 As String, ByVal e2 As String, ByVal e3 As String, ByVal e4 As String)
        WriteHtmlRow(CanvasName, "<canvas id='" & CanvasName & "'width='" & CanvasW & "'height='" & CanvasH & "' " & e1 & " " & e2 & " " & e3 & " " & e4 & " ></canvas>", Symbol, value, Units, Ref)
    End Sub

    ''' <summary>
    ''' canW and canH become the x and y of the rectangle's top-left corner in canvas pixels; RectW
    ''' and RectH are its size. The fill is drawn before the stroke, so the blue 2-pixel outline
    ''' stays visible on top of the white fill.
    ''' </summary>
    Public Shared Sub HTMLRectangle(ByVal CanvasName As String, ByVal canW As Double, ByVal canH As Double, ByVal RectW As Double, ByVal RectH As Double) ' draw _rectangle
        WriteLine("<script>")
        WriteLine("var canvas = document.getElementById('" & CanvasName & "');")
        WriteLine("var context = canvas.getContext('2d');")
        WriteLine("context.beginPath();")
        ' Whole doubles are written as integers and fractions with the decimal separator of the
        ' current culture.
        WriteLine("context.rect(" & canW & " , " & canH & "," & RectW & "," & RectH & ");")
        WriteLine("context.fillStyle = 'white';")
        WriteLine("context.fill();")
        WriteLine("context.lineWidth = 2;")
        WriteLine("context.strokeStyle = 'blue';")
        WriteLine("context.stroke();")
        WriteLine("</script>")
    End Sub

    ''' <summary>
    ''' Each point is an array whose element 0 is x and element 1 is y. The path is left open at p3,
    ''' but fill joins p3 to p1 on its own, so the filled area is the whole triangle while the
    ''' stroke shows only two sides.
    ''' </summary>
    Public Shared Sub HTMLTriangle(ByVal CanvasName As String, ByVal p1() As Double, ByVal p2() As Double, ByVal p3() As Double) ' draws triangle
        WriteLine("<script>")
        WriteLine("var canvas = document.getElementById('" & CanvasName & "');")
        WriteLine("var context = canvas.getContext('2d');")
        WriteLine("context.beginPath();")
        WriteLine("context.moveTo(" & p1(0) & "," & p1(1) & ");")
        WriteLine("context.lineTo(" & p2(0) & "," & p2(1) & ");")
        WriteLine("context.lineTo(" & p3(0) & "," & p3(1) & ");")
        WriteLine("context.fillStyle = 'white';")
        WriteLine("context.fill();")
        WriteLine("context.lineWidth = 2;")
        WriteLine("context.strokeStyle = 'blue';")
        WriteLine("context.stroke();")
        WriteLine("</script>")
    End Sub
    ''' <summary>
    ''' The path runs O→p1→p2→p3→p4 and then back to p1. The loop p1 to p4 is closed by the stroke,
    ''' and O is drawn only as a lead-in segment to p1.
    ''' </summary>
    Public Shared Sub HTMLTrapezium(ByVal CanvasName As String, ByVal O() As Double, ByVal p1() As Double, ByVal p2() As Double, ByVal p3() As Double, ByVal p4() As Double)
        WriteLine("<script>")
        WriteLine("var canvas = document.getElementById('" & CanvasName & "');")
        WriteLine("var context = canvas.getContext('2d');")
        WriteLine("context.beginPath();")
        WriteLine("context.moveTo(" & O(0) & "," & O(1) & ");")
        WriteLine("context.lineTo(" & p1(0) & "," & p1(1) & ");")
        WriteLine("context.lineTo(" & p2(0) & "," & p2(1) & ");")
        WriteLine("context.lineTo(" & p3(0) & "," & p3(1) & ");")
        WriteLine("context.lineTo(" & p4(0) & "," & p4(1) & ");")
        WriteLine("context.lineTo(" & p1(0) & "," & p1(1) & ");")
        WriteLine("context.fillStyle = 'white';")
        WriteLine("context.fill();")
        WriteLine("context.lineWidth = 2;")
        WriteLine("context.strokeStyle = 'blue';")
        WriteLine("context.stroke();")
        WriteLine("</script>")
    End Sub
    ''' <summary>
    ''' Like HTMLLineOrds, but with the line width supplied by the caller. LineType is not written
    ''' into the script.
    ''' </summary>
    Public Shared Sub HTMLLineOrds2(ByVal CanvasName As String, ByVal X1 As Double, ByVal y1 As Double, ByVal X2 As Double, ByVal y2 As Double, ByVal Transparency As Double, ByVal ColorS As String, ByVal lineWidth As Double, ByVal LineType As String)
        WriteLine("<script>")
        WriteLine("var canvas = document.getElementById('" & CanvasName & "');")
        WriteLine("var context = canvas.getContext('2d');")
        ' globalAlpha is a context property, so this transparency also applies to later drawing on
        ' this canvas until another call sets it.
        WriteLine("context.globalAlpha =" & Transparency & ";")
        WriteLine("context.beginPath();")
        WriteLine("context.moveTo(" & X1 & "," & y1 & ");")
        WriteLine("context.lineTo(" & X2 & "," & y2 & ");")

        WriteLine("context.lineWidth = " & lineWidth & ";")
        ' The colour is followed by a space inside the quotes; canvas colour parsing ignores
        ' surrounding whitespace.
        WriteLine("context.strokeStyle = '" & ColorS & " ';")
        WriteLine("context.stroke();")
        WriteLine("</script>")
    End Sub
    ''' <summary>
    ''' Draws one straight segment with a fixed 2-pixel width, for callers that only vary colour and
    ''' transparency.
    ''' </summary>
    Public Shared Sub HTMLLineOrds(ByVal CanvasName As String, ByVal X1 As Double, ByVal y1 As Double, ByVal X2 As Double, ByVal y2 As Double, ByVal Transparency As Double, ByVal ColorS As String)
        WriteLine("<script>")
        WriteLine("var canvas = document.getElementById('" & CanvasName & "');")
        WriteLine("var context = canvas.getContext('2d');")
        WriteLine("context.globalAlpha =" & Transparency & ";")
        WriteLine("context.beginPath();")
        WriteLine("context.moveTo(" & X1 & "," & y1 & ");")
        WriteLine("context.lineTo(" & X2 & "," & y2 & ");")

        WriteLine("context.lineWidth = 2;")
        WriteLine("context.strokeStyle = '" & ColorS & " ';")
        WriteLine("context.stroke();")
        WriteLine("</script>")
    End Sub
    ''' <summary>
    ''' Draws a dashed segment with 5-pixel dashes and 5-pixel gaps. setLineDash stays on the
    ''' context, so later strokes on this canvas are dashed unless reset.
    ''' </summary>
    Public Shared Sub HTMLLine(ByVal CanvasName As String, ByVal startPt() As Double, ByVal endPt() As Double)
        WriteLine("<script>")
        WriteLine("var canvas = document.getElementById('" & CanvasName & "');")
        WriteLine("var context = canvas.getContext('2d');")
        WriteLine("context.beginPath();")
        WriteLine("context.moveTo(" & startPt(0) & "," & startPt(1) & ");")
        WriteLine("context.lineTo(" & endPt(0) & "," & endPt(1) & ");")
        WriteLine("context.setLineDash([5]);")
        WriteLine("context.fillStyle = 'white';")
        WriteLine("context.fill();")
        WriteLine("context.lineWidth = 2;")
        WriteLine("context.strokeStyle = 'blue';")
        WriteLine("context.stroke();")
        WriteLine("</script>")
    End Sub
    ''' <summary>
    ''' Coords is a flat array x0,y0,x1,y1,… Its length must be even, or Coords(I+1) goes past the
    ''' end on the last step. It must also hold at least one pair, since Closed reads Coords(0).
    ''' </summary>
    Public Shared Sub HTMLPolyline2D(ByVal CanvasName As String, ByVal Coords() As Double, ByVal Closed As Boolean, ByVal Transparency As Double, ByVal Fill As Boolean, ByVal FillColor As String, ByVal StrokeColor As String)
        'Must begin/Close shape
        'each curve has a start point
        'and end point
        ' then the user has to draw lines by specifying 
        'the next end point
        fileName.WriteLine("<script>")

        fileName.WriteLine("var canvas = document.getElementById('" & CanvasName & "');")
        fileName.WriteLine("var context = canvas.getContext('2d');")
        fileName.WriteLine("context.globalAlpha =" & Transparency & ";")
        fileName.WriteLine("context.beginPath();")

        Dim I As Integer
        Dim Low As Integer = 0
        Dim High As Integer = Low
        Dim UpperBound As Integer = UBound(Coords)
        For I = Low To UpperBound Step 2
            If I = Low Then
                fileName.WriteLine("context.moveTo(" & Coords(0) & "," & Coords(1) & ");")
            Else
                fileName.WriteLine("context.lineTo(" & Coords(I) & "," & Coords(I + 1) & ");")
            End If
        Next
        ' The shape is closed with an explicit segment back to the first point rather than
        ' closePath, so the stroke's last corner is not joined.
        If Closed Then
            fileName.WriteLine("context.lineTo(" & Coords(0) & "," & Coords(1) & ");")
        End If

        ' The fill is written before the stroke, so the outline is painted over the fill edge.
        If Fill Then
            fileName.WriteLine("context.fillStyle = '" & FillColor & "';")
            fileName.WriteLine("context.fill();")

        End If
        fileName.WriteLine("context.lineWidth = 1;")
        fileName.WriteLine("context.strokeStyle = '" & StrokeColor & "';")
        fileName.WriteLine("context.stroke();")
        fileName.WriteLine("</script>")

    End Sub
    ''' <summary>
    ''' Draws one cubic Bezier curve from stpt to endPt, bent towards the two control points. When
    ''' fill is set, the area between the curve and its straight chord is filled. closePath then
    ''' adds that chord to the stroke as well.
    ''' </summary>
    Public Sub HTMLBezier(ByVal CN As String, ByVal stpt() As Double, ByVal controlPt1() As Double, ByVal controlPt2() As Double, ByVal endPt() As Double, ByVal fill As Boolean, ByVal color As String)
        WriteLine("<script>")
        WriteLine("var canvas = document.getElementById('" & CN & "');")
        WriteLine("var context = canvas.getContext('2d');")
        WriteLine("context.beginPath();")

        WriteLine("context.moveTo(" & stpt(0) & "," & stpt(1) & ");")
        WriteLine("context.bezierCurveTo(" & controlPt1(0) & "," & controlPt1(1) & "," & controlPt2(0) & "," & controlPt2(1) & "," & endPt(0) & "," & endPt(1) & ");")
        If fill Then
            HTMLWriteLine("context.fillStyle = '" & color & "';")
            HTMLWriteLine("context.fill();")
        End If
        WriteLine("context.closePath();")
        WriteLine("context.lineWidth = 5;")
        WriteLine("context.strokeStyle = 'blue';")
        WriteLine("context.stroke();")
        WriteLine("</script>")
    End Sub
    ''' <summary>
    ''' The angles are in radians, as canvas arc expects. StartAngle 0 points along +x, and with CCW
    ''' false the angle grows clockwise on screen, since canvas y points down.
    ''' </summary>
    Public Shared Sub HTMLArc(ByVal CanvasName As String, ByVal Centre() As Double, ByVal radius As Double, ByVal StartAngle As Double, ByVal EndAngle As Double, ByVal CCW As Boolean, ByVal Transparency As Double, ByVal Fill As Boolean, ByVal color As String)
        fileName.WriteLine("<script>")
        fileName.WriteLine("var canvas = document.getElementById('" & CanvasName & "');")
        fileName.WriteLine("var context = canvas.getContext('2d');")
        fileName.WriteLine("context.globalAlpha =" & Transparency & ";")
        fileName.WriteLine("context.beginPath();")

        ' StrConv turns the Boolean's text "True" or "False" into "true" or "false", so the script
        ' receives a valid JavaScript literal.
        fileName.WriteLine("context.arc(" & Centre(0) & "," & Centre(1) & "," & radius & "," & StartAngle & "," & EndAngle & "," & StrConv(CCW, VbStrConv.Lowercase) & ");")

        If Fill Then
            fileName.WriteLine("context.fillStyle = '" & color & "';")
            fileName.WriteLine("context.fill();")

        End If
        fileName.WriteLine("context.lineWidth = 2;")
        fileName.WriteLine("context.strokeStyle = 'blue';")
        fileName.WriteLine("context.stroke();")
        fileName.WriteLine("</script>")
    End Sub

    ''' <summary>
    ''' MidPt is the quadratic control point. The curve heads towards it but generally does not pass
    ''' through it.
    ''' </summary>
    Public Shared Sub HTMLQuadraticCurve(ByVal CanvasName As String, ByVal stPt() As Double, ByVal MidPt() As Double, ByVal endPt() As Double)
        HTMLWriteLine("<script>")
        HTMLWriteLine("var canvas = document.getElementById('" & CanvasName & "');")
        HTMLWriteLine("var context = canvas.getContext('2d');")
        HTMLWriteLine("context.beginPath();")
        HTMLWriteLine("context.moveTo(" & stPt(0) & "," & stPt(1) & ");")
        HTMLWriteLine("context.quadraticCurveTo(" & MidPt(0) & "," & MidPt(1) & "," & endPt(0) & "," & endPt(1) & ");")
        HTMLWriteLine("context.lineWidth = 1;")
        HTMLWriteLine("context.strokeStyle = 'blue';")
        HTMLWriteLine("context.stroke();")
        HTMLWriteLine("</script>")
    End Sub

    ''' <summary>
    ''' The text is inserted in a single-quoted JavaScript string, so it must not contain a single
    ''' quote or line break. A space is added after it. X and Y are the start of the text's baseline
    ''' in canvas pixels.
    ''' </summary>
    Public Shared Sub HTMLText(ByVal CanvasName As String, ByVal X As Double, ByVal Y As Double, ByVal text As String, ByVal fillStyle As String, ByVal lineStyle As String)
        HTMLWriteLine("<script>")
        HTMLWriteLine("var canvas = document.getElementById('" & CanvasName & "');")
        HTMLWriteLine("var context = canvas.getContext('2d');")
        HTMLWriteLine("context.lineWidth=1;")
        HTMLWriteLine("context.fillStyle='" & fillStyle & "';")
        HTMLWriteLine("context.lineStyle='" & lineStyle & "';")
        HTMLWriteLine("context.font='12px verdana';")
        HTMLWriteLine("context.fillText('" & text & " '," & X & "," & Y & ");")
        HTMLWriteLine("</script>")
    End Sub

    ''' <summary>
    ''' Draws text rotated by rotAngle radians about its own anchor. Positive angles turn clockwise
    ''' on screen; for example, -1.5708 makes the text read bottom to top.
    ''' </summary>
    Public Shared Sub HTMLTextRotated(ByVal CanvasName As String, ByVal X As Double, ByVal Y As Double, ByVal text As String, ByVal rotAngle As Double, ByVal fillStyle As String, ByVal lineStyle As String)
        HTMLWriteLine("<script>")
        HTMLWriteLine("var canvas = document.getElementById('" & CanvasName & "');")
        HTMLWriteLine("var context = canvas.getContext('2d');")
        HTMLWriteLine("context.lineWidth=1;")
        HTMLWriteLine("context.fillStyle='" & fillStyle & "';")
        HTMLWriteLine("context.lineStyle='" & lineStyle & "';")
        HTMLWriteLine("context.font='12px verdana';")

        HTMLWriteLine("context.save();")
        ' For a nonzero rotAngle the translate pair makes the text turn about (X, Y). Save and
        ' restore keep the rotation from reaching later drawing on this canvas. rotAngle is in
        ' radians.
        If rotAngle <> 0 Then
            HTMLWriteLine("context.translate(" & X & "," & Y & ");")
        End If
        ' With rotAngle 0 this rotate is a no-op, so the text is drawn as in HTMLText.
        HTMLWriteLine("context.rotate(" & rotAngle & ");")
        If rotAngle <> 0 Then
            HTMLWriteLine("context.translate(" & -X & "," & -Y & ");")
        End If
        ' fillText uses the original X and Y, because the translate pair has already placed the
        ' pivot at that point.
        HTMLWriteLine("context.fillText('" & text & " '," & X & "," & Y & ");")

        HTMLWriteLine("context.restore();")
        HTMLWriteLine("</script>")
    End Sub
End Class
