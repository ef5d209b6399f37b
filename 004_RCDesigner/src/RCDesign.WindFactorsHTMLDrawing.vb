' Computes wind-load factors and wall pressure coefficients, citing IS 875(3) clauses. Each factor
' is also written as a report row through WriteHtmlRow. The file also holds helpers that build the
' HTML report and draw canvas figures into it. Report text goes through the shared fileName writer
' (HTMLWriteLine, WriteLine): HTMLOutputFile creates the file, calls OpenHTMLFile and writes a
' title row, and CloseHTMLFile ends it. Plain-text output uses VB file number 1 instead, through
' OpenFile or HTMLFileOpenToWrite and CloseFile or HTMLFileClose. For drawing, HTMLArrow builds a
' triangle, turns it with Transform and shifts it with Move; AddArrow adds a dashed leader to it,
' and HTMLDimension pairs two arrows with a label.
Imports AEC.UnitSystems
Partial Public Class RCDesign
    ''' <summary>
    ''' Takes no parameters, so every input to the formulas below comes from the locals declared in
    ''' the region that follows. The result is reported as k3 before it is returned.
    ''' </summary>
    Public Shared Function TopographyFactor() As Double
#Region "Local Variables"
        Dim EdgeLength As New Length
        Dim h_by_Lwind As Double
        Dim z_by_he As Double
        Dim Kz_Wind As Double
        Dim h_by_L As Double
        Dim LL As New Length
        Dim Hill_Height As New Length
        Dim Cliff_Ridge As Boolean
        Dim S As Double
        Dim X As Double
        Dim L_Eff As New Length
        Dim K1_Wind As Double
        Dim hl As New Length
        Dim X_by_L As Double
        Dim EffectiveHeightOfHill As New Length
        Dim EffectiveHeightOfHillLee As New Length
        Dim k3 As Double
        Dim SlopeAngleUpWind As Double
        Dim SlopeAngleLeeward As Double
#End Region
        ' A zero hl value selects the branch that also works out the leeward-slope term and keeps
        ' the larger of the upwind and leeward expressions. Any other value keeps only the upwind
        ' expression.
        If hl.value = 0 Then
            ' Horizontal length of the upwind slope from hill height and slope angle, with degrees
            ' converted to radians. For example, a height of 30 at 10° gives 30 / tan(10°) ≈
            ' 170.1.
            LL.value = Hill_Height.value / Math.Tan((SlopeAngleUpWind * Math.PI / 180))
            ' Slope factor by slope band: up to 3° gives 1, above 17° gives 0.36, and between them
            ' it gives 1.2·H/L. Because L = H/tan(θ), the middle case reduces to 1.2·tan(θ); for
            ' example, 10° gives about 0.2116.
            S = IIf(SlopeAngleUpWind <= 3, 1, IIf((SlopeAngleUpWind > 3) And (SlopeAngleUpWind <= 17), (1.2 * Hill_Height.value / LL.value), 0.36))
            ' Effective hill height is the hill height divided by 0.3, so a 30 hill gives 100.
            EffectiveHeightOfHill.value = Hill_Height.value / 0.3

            h_by_Lwind = EdgeLength.value / EffectiveHeightOfHill.value
            z_by_he = hl.value / EffectiveHeightOfHill.value
            X = 0
            Kz_Wind = 1 + S * X


            ' Same length calculation as upwind, but using the leeward slope angle.
            L_Eff.value = Hill_Height.value / Math.Tan(SlopeAngleLeeward * Math.PI / 180)
            ' Leeward factor uses the same three slope bands as S: 1 up to 3°, 1.2·H/L between 3°
            ' and 17°, and 0.36 above 17°.
            K1_Wind = IIf(SlopeAngleLeeward <= 3, 1, IIf((SlopeAngleLeeward > 3) And (SlopeAngleLeeward <= 17), (1.2 * Hill_Height.value / L_Eff.value), 0.36))
            EffectiveHeightOfHillLee.value = Hill_Height.value / 0.3

            h_by_Lwind = EdgeLength.value / EffectiveHeightOfHillLee.value
            z_by_he = hl.value / EffectiveHeightOfHillLee.value
            ' Both outcomes of the Cliff_Ridge test set X_by_L to 0.
            If Cliff_Ridge Then X_by_L = 0 Else X_by_L = 0

            ' Keeps the larger of the upwind value 1 + S·X and the leeward value 1 +
            ' K1_Wind·X_by_L.
            Kz_Wind = IIf(1 + S * X > 1 + K1_Wind * X_by_L, 1 + S * X, 1 + K1_Wind * X_by_L)
        Else
            LL.value = Hill_Height.value / Math.Tan((SlopeAngleUpWind * Math.PI / 180))
            S = IIf(SlopeAngleUpWind <= 3, 1, IIf((SlopeAngleUpWind > 3) And (SlopeAngleUpWind <= 17), (1.2 * Hill_Height.value / LL.value), 0.36))

            EffectiveHeightOfHill.value = Hill_Height.value / 0.3
            h_by_Lwind = EdgeLength.value / EffectiveHeightOfHill.value

            z_by_he = hl.value / EffectiveHeightOfHill.value
            If Cliff_Ridge Then X_by_L = 0 Else X_by_L = 0

            Kz_Wind = 1 + S * X

        End If
        WriteHtmlRow("Topography Factor", "Calculated", "k3", Kz_Wind, "", "5.3.3.1 IS 875(3)")
        Return (Kz_Wind)
    End Function
    ''' <summary>
    ''' Returns 1.0 when either flag is set and 0.9 otherwise, then writes the Kd row. The
    ''' non-short-circuit Or evaluates both flags, which has no side effect here.
    ''' </summary>
    Public Shared Function WindDirectionalityFactor(ByVal isCircular As Boolean, isCycloneAffected As Boolean) As Double
        If isCircular Or isCycloneAffected Then
            WindDirectionalityFactor = 1.0
        Else
            WindDirectionalityFactor = 0.9
        End If
        WriteHtmlRow("Wind Directionality Factor", "Codal Provisions", "Kd", WindDirectionalityFactor, "", "5.4.1 IS 875(3)")
    End Function
    ''' <summary>
    ''' Piecewise-linear factor on tributary area. It is 1 up to 10, falls linearly to 0.9 at 25 and
    ''' to 0.8 at 100, and stays at 0.8 beyond that. The pieces meet with no jump at 25 (both give
    ''' 0.9).
    ''' </summary>
    Public Shared Function AreaAveragingFactor(ByVal TributoryArea As Double) As Double
        If TributoryArea <= 10 Then
            AreaAveragingFactor = 1
        Else
            If TributoryArea > 10 And TributoryArea < 25 Then
                ' Interpolates between 1 at area 10 and 0.9 at area 25. For example, 17.5 gives
                ' 0.9 + (0.1/15)·7.5 = 0.95.
                AreaAveragingFactor = 0.9 + (1 - 0.9) / (25 - 10) * (25 - TributoryArea)
            Else
                If TributoryArea >= 25 And TributoryArea < 100 Then
                    ' Interpolates between 0.9 at area 25 and 0.8 at area 100. For example, 62.5
                    ' gives 0.8 + (0.1/75)·37.5 = 0.85, and exactly 25 gives 0.9.
                    AreaAveragingFactor = 0.8 + (0.9 - 0.8) / (100 - 25) * (100 - TributoryArea)
                Else
                    AreaAveragingFactor = 0.8
                End If
            End If
        End If
        WriteHtmlRow("Area Averaging Factor", "Codal Provisions", "Ka", AreaAveragingFactor, "", "5.4.2 IS 875(3)")
    End Function
    ''' <summary>
    ''' Maps the structure code to k4: 1 gives 1.3, 2 gives 1.15, and any other integer (including 0
    ''' or negatives) gives 1.0.
    ''' </summary>
    Public Shared Function CyclonicImpFactor(ByVal StructureNature As Integer) As Double
        If StructureNature = 1 Then
            CyclonicImpFactor = 1.3
        Else
            If StructureNature = 2 Then
                CyclonicImpFactor = 1.15
            Else
                CyclonicImpFactor = 1.0
            End If
        End If
        WriteHtmlRow("Cyclonic Importance Factor", "Codal requirement", "k4", CyclonicImpFactor, "", "5.3.4 IS 875(3)")
    End Function
    ''' <summary>
    ''' Returns 1.15 for distances of 200 km or less and 1.0 beyond. Unlike the other factor
    ''' functions, it writes no report row.
    ''' </summary>
    Public Shared Function OffshoreWindSpeed(ByVal offShoreDistinKM As Double) As Double
        OffshoreWindSpeed = IIf(offShoreDistinKM <= 200, 1.15, 1.0)
    End Function
#Region "Pressure Coefficients"
    ''' <summary>
    ''' Classifies by opening-to-wall area ratio: below 0.05 is Low, from 0.05 to below 0.2 is
    ''' Medium, and anything else is High. For example, 6 of 200 (0.03) is Low and 20 of 200 (0.1)
    ''' is Medium. A zero wall area gives Infinity or NaN, and both fail the first two tests, so the
    ''' result is High.
    ''' </summary>
    Public Shared Function PermeabilityOfBuilding(ByVal allWallsArea As Double, allOpeningArea As Double) As String
        PermeabilityOfBuilding = IIf(allOpeningArea / allWallsArea < 0.05, "Low", IIf(allOpeningArea / allWallsArea >= 0.05 And allOpeningArea / allWallsArea < 0.2, "Medium", "High"))
    End Function
    ''' <summary>
    ''' Sets the caller's permeabilty string through ByRef and maps it to Cpi: Low gives 0.2, Medium
    ''' gives 0.5, and High gives 0.7. It then writes both the permeability row and the Cpi row.
    ''' </summary>
    Public Shared Function InternalPressureCoefficient(ByVal allWallsArea As Double, allOpeningArea As Double, ByRef permeabilty As String) As Double
        permeabilty = PermeabilityOfBuilding(allWallsArea, allOpeningArea)

        If permeabilty = "Low" Then
            InternalPressureCoefficient = 0.2
        Else
            If permeabilty = "Medium" Then
                InternalPressureCoefficient = 0.5
            Else
                InternalPressureCoefficient = 0.7
            End If
        End If
        WriteHtmlRow("Permeability of Building", "Calculated", "", permeabilty, "Relative", "Cl: 6.2.2.1 & 2 of IS 875(3) (rev4)")
        WriteHtmlRow("Internal Pressure Coefficient", "Code provision", "Cpi", InternalPressureCoefficient, "+/-", "")
    End Function
    ''' <summary>
    ''' Returns a 2×4 table where row 0 is the 0° wind angle, row 1 is the 90° angle, and columns
    ''' 0–3 are walls A–D, as the report rows at the end show. CompType 0 picks values by height
    ''' ratio h/w (MainType) and plan ratio l/w (DetType). CompType 1 and 2 fill the same fixed
    ''' values whatever the ratios, and any other CompType returns all zeros.
    ''' </summary>
    Public Shared Function ExternalPressureCoefficient(ByVal CompType As Integer, l As Length, w As Length, h As Length) As Double(,)
        Dim Cpe As Double(,) = New Double(1, 3) {}
        Dim MainType As Integer
        Dim DetType As Integer
        ' Height bands: h/w up to 0.5 gives 0, up to 1.5 gives 1, up to 6.0 gives 2, and above
        ' gives 3. A ratio that passes no test, such as NaN from a zero width, leaves MainType at
        ' its default 0.
        If (h.value / w.value <= 0.5) Then
            MainType = 0
        Else
            If (h.value / w.value > 0.5 And h.value / w.value <= 1.5) Then
                MainType = 1
            Else
                If (h.value / w.value > 1.5 And h.value / w.value <= 6.0) Then
                    MainType = 2
                Else
                    If (h.value / w.value > 6.0) Then
                        MainType = 3
                    End If
                End If
            End If
        End If
        ' Plan bands: l/w from 1.0 to 1.5 gives 0, up to 4.0 gives 1, and above gives 2. A ratio
        ' below 1.0 matches no test, so it leaves DetType at 0 and is treated like the first band.
        If (l.value / w.value >= 1.0 And l.value / w.value <= 1.5) Then
            DetType = 0
        Else
            If (l.value / w.value > 1.5 And l.value / w.value <= 4.0) Then
                DetType = 1
            Else
                If (l.value / w.value > 4.0) Then
                    DetType = 2
                End If
            End If
        End If
        ' Example: l=20, w=10, h=12 gives h/w = 1.2, so MainType is 1, and l/w = 2, so DetType is
        ' 1. Wall A then gets +0.7 at 0° and −0.5 at 90°.
        Select Case CompType
            Case 0
                Select Case MainType
                    Case 0
                        Select Case DetType
                            Case 0
                                Cpe(0, 0) = +0.7
                                Cpe(1, 0) = -0.5
                                Cpe(0, 1) = -0.2
                                Cpe(1, 1) = -0.5
                                Cpe(0, 2) = -0.5
                                Cpe(1, 2) = +0.7
                                Cpe(0, 3) = -0.5
                                Cpe(1, 3) = -0.2
                            Case 1
                                Cpe(0, 0) = +0.7
                                Cpe(1, 0) = -0.5
                                Cpe(0, 1) = -0.25
                                Cpe(1, 1) = -0.5
                                Cpe(0, 2) = -0.6
                                Cpe(1, 2) = +0.7
                                Cpe(0, 3) = -0.6
                                Cpe(1, 3) = -0.1
                            Case 2
                                Cpe(0, 0) = +0.7
                                Cpe(1, 0) = -0.5
                                Cpe(0, 1) = -0.25
                                Cpe(1, 1) = -0.5
                                Cpe(0, 2) = -0.6
                                Cpe(1, 2) = +0.7
                                Cpe(0, 3) = -0.6
                                Cpe(1, 3) = -0.1
                        End Select
                    Case 1
                        Select Case DetType
                            Case 0
                                Cpe(0, 0) = +0.7
                                Cpe(1, 0) = -0.6
                                Cpe(0, 1) = -0.25
                                Cpe(1, 1) = -0.6
                                Cpe(0, 2) = -0.6
                                Cpe(1, 2) = +0.7
                                Cpe(0, 3) = -0.6
                                Cpe(1, 3) = -0.25
                            Case 1
                                Cpe(0, 0) = +0.7
                                Cpe(1, 0) = -0.5
                                Cpe(0, 1) = -0.3
                                Cpe(1, 1) = -0.5
                                Cpe(0, 2) = -0.7
                                Cpe(1, 2) = +0.7
                                Cpe(0, 3) = -0.7
                                Cpe(1, 3) = -0.1
                            Case 2
                                Cpe(0, 0) = +0.7
                                Cpe(1, 0) = -0.5
                                Cpe(0, 1) = -0.3
                                Cpe(1, 1) = -0.5
                                Cpe(0, 2) = -0.7

                                Cpe(1, 2) = +0.7
                                Cpe(0, 3) = -0.7
                                Cpe(1, 3) = -0.1
                        End Select
                    Case 2
                        Select Case DetType
                            Case 0
                                Cpe(0, 0) = +0.8
                                Cpe(1, 0) = -0.8
                                Cpe(0, 1) = -0.25
                                Cpe(1, 1) = -0.8
                                Cpe(0, 2) = -0.8
                                Cpe(1, 2) = +0.8
                                Cpe(0, 3) = -0.8
                                Cpe(1, 3) = -0.25
                            Case 1
                                Cpe(0, 0) = +0.7
                                Cpe(1, 0) = -0.5
                                Cpe(0, 1) = -0.4
                                Cpe(1, 1) = -0.5
                                Cpe(0, 2) = -0.7
                                Cpe(1, 2) = +0.8
                                Cpe(0, 3) = -0.7
                                Cpe(1, 3) = -0.1
                            Case 2
                                Cpe(0, 0) = +0.7
                                Cpe(1, 0) = -0.5
                                Cpe(0, 1) = -0.4
                                Cpe(1, 1) = -0.5
                                Cpe(0, 2) = -0.7
                                Cpe(1, 2) = +0.8
                                Cpe(0, 3) = -0.7
                                Cpe(1, 3) = -0.1
                        End Select
                    Case 3
                        Select Case DetType
                            Case 0
                                Cpe(0, 0) = +0.95
                                Cpe(1, 0) = -0.7
                                Cpe(0, 1) = -1.25
                                Cpe(1, 1) = -0.7
                                Cpe(0, 2) = -0.7
                                Cpe(1, 2) = +0.95
                                Cpe(0, 3) = -0.7
                                Cpe(1, 3) = -1.25
                            Case 1
                                Cpe(0, 0) = +0.95
                                Cpe(1, 0) = -0.8
                                Cpe(0, 1) = -0.85
                                Cpe(1, 1) = -0.8
                                Cpe(0, 2) = -0.9
                                Cpe(1, 2) = +0.9
                                Cpe(0, 3) = -0.9
                                Cpe(1, 3) = -0.85
                            Case 2
                                Cpe(0, 0) = +0.85
                                Cpe(1, 0) = -0.75
                                Cpe(0, 1) = -0.75
                                Cpe(1, 1) = -0.75
                                Cpe(0, 2) = -0.75
                                Cpe(1, 2) = +0.85
                                Cpe(0, 3) = -0.75
                                Cpe(1, 3) = -0.75
                        End Select
                End Select
            Case 1
                Cpe(0, 0) = -0.8
                Cpe(1, 0) = -0.8
                Cpe(0, 1) = -0.8
                Cpe(1, 1) = -0.4
                Cpe(0, 2) = -0.4
                Cpe(1, 2) = -0.8
                Cpe(0, 3) = -0.4
                Cpe(1, 3) = -0.4
            Case 2
                Cpe(0, 0) = -0.8
                Cpe(1, 0) = -0.8
                Cpe(0, 1) = -0.8
                Cpe(1, 1) = -0.4
                Cpe(0, 2) = -0.4
                Cpe(1, 2) = -0.8
                Cpe(0, 3) = -0.4
                Cpe(1, 3) = -0.4
        End Select
        ' Writes the chosen band indices before the eight coefficients, so the report shows which
        ' table cell was used.
        WriteHtmlRow("Height Range", "Codal Provisions", "", MainType, "", "[0 for <= 0.5] OR [1 For <= 1.5] [2 For <= 6.0] AND [3 for >6.0] m")
        WriteHtmlRow("Plan Ratio", "Codal Provisions", "", DetType, "", "[0 for <= 1.5] OR [1 For <= 4.0] AND [2 For > 4.0] ")
        WriteHtmlRow("External Pressure Coefficient", "Wall A", "0", Cpe(0, 0), "Cpe", "Table 5 of IS 875(3)")
        WriteHtmlRow("", "Wall A", "90", Cpe(1, 0), "", "")
        WriteHtmlRow("", "Wall B", "0", Cpe(0, 1), "", "")
        WriteHtmlRow("", "Wall B", "90", Cpe(1, 1), "", "")
        WriteHtmlRow("", "Wall C", "0", Cpe(0, 2), "", "")
        WriteHtmlRow("", "Wall C", "90", Cpe(1, 2), "", "")
        WriteHtmlRow("", "Wall D", "0", Cpe(0, 3), "", "")
        WriteHtmlRow("", "Wall D", "90", Cpe(1, 3), "", "")
        Return Cpe
    End Function
#End Region
    ''' <summary>
    ''' Writes a test page, Trials3D. A 4×3 canvas scaled by DSF 100 becomes 400×300 px. A rectangle
    ''' centred at (2, 1.5), 2.5 wide and 0.5 deep, is drawn on it. The script tags are written here
    ''' because HTMLPolyline2DTry emits bare JavaScript.
    ''' </summary>
    Sub Try3D()
        HTMLOutputFile("Trials3D", "Trials3D")
        Dim LinkName As String
        Dim CanvasHeight, CanvasWidth, ContourDepth As Double
        Dim DSF As Double = 100
        Dim ChartWidth As Double
        Dim LengthOfSlab As Double = 2.5
        Dim DiaOfMirror As Double = 2
        ContourDepth = 0.5
        ChartWidth = 0.3
        LinkName = "3D"
        CanvasWidth = 4
        CanvasHeight = 3
        HTMLCanvas(LinkName, CanvasWidth * DSF, CanvasHeight * DSF, "Canvas", "", "", "")
        WriteLine("<script>")
        BuildCoords(LinkName, CanvasWidth / 2, CanvasHeight / 2, LengthOfSlab, ContourDepth, DSF)
        WriteLine("</script>")
        WriteHtmlEndTag()
        CloseHTMLFile()
    End Sub
    ''' <summary>
    ''' Builds the four corners of an Lx×Ly rectangle around the centre, scaled by DSF, in the order
    ''' (−,−), (+,−), (+,+), (−,+) as x,y pairs. From Try3D the corners are (75,125), (325,125),
    ''' (325,175) and (75,175). The shape is drawn closed at alpha 0.75 with no fill.
    ''' </summary>
    Public Shared Sub BuildCoords(ByVal FP As String, CentreX As Double, CentreY As Double, Lx As Double, Ly As Double, DSF As Double)
        Dim Coords(7) As Double
        Coords(0) = DSF * (CentreX - Lx / 2)
        Coords(1) = DSF * (CentreY - Ly / 2)
        Coords(2) = DSF * (CentreX + Lx / 2)
        Coords(3) = DSF * (CentreY - Ly / 2)
        Coords(4) = DSF * (CentreX + Lx / 2)
        Coords(5) = DSF * (CentreY + Ly / 2)
        Coords(6) = DSF * (CentreX - Lx / 2)
        Coords(7) = DSF * (CentreY + Ly / 2)
        HTMLPolyline2DTry(FP, Coords, True, 0.75, False, "")
    End Sub
    ''' <summary>
    ''' Creates or overwrites the .html file through the COM Scripting.FileSystemObject, with the
    ''' overwrite flag set to True.
    ''' </summary>
    Public Shared Sub HTMLFileCreate(ByVal fileName As String)
        Dim fso = CreateObject("Scripting.FileSystemObject")
        Dim s = fso.CreateTextFile("D:\" & fileName & ".html", True)
    End Sub
    ''' <summary>
    ''' Opens the .html file on VB file number 1 in Output mode, which truncates it. OpenFile uses
    ''' the same number, so only one of them can hold it at a time.
    ''' </summary>
    Public Shared Sub HTMLFileOpenToWrite(ByVal fileName As String)
        Dim OutPutFileName
        OutPutFileName = "D:\" & fileName & ".html"
        FileOpen(1, OutPutFileName, OpenMode.Output)
    End Sub
    ''' <summary>
    ''' Opens the HTML, BODY and TABLE elements, writes a blue bold title and then a first formatted
    ''' row. Pair it with HtMLEndTitleWithTable to close those elements.
    ''' </summary>
    Public Shared Sub HtmlTitleRowWithTable(ByVal Title As String, ByVal CellData As String())
        HTMLWriteLine("<HTML>")
        HTMLWriteLine("<BODY>")
        HTMLWriteLine("<SPAN style='font-weight:bold; color: blue;'>" & Title & "</SPAN>")
        HTMLWriteLine("<TABLE>")
        HTMLRowFormatted(CellData)
    End Sub
    ''' <summary>
    ''' Writes to the shared fileName writer, not to VB file number 1.
    ''' </summary>
    Public Shared Sub HTMLWriteLine(ByVal str As String)
        fileName.WriteLine(str)
    End Sub
    ''' <summary>
    ''' Draws a dashed blue leader ("5 1" dash pattern) of LeaderLength from Pos, then puts the
    ''' arrowhead at Pos. Down runs the leader toward −y, Up toward +y, Left from +x back to Pos,
    ''' and Right toward −x. A Direction value other than these four draws only the arrowhead.
    ''' </summary>
    Public Shared Sub AddArrow(ByVal Pos() As Double, ByVal CN As String, ByVal Dir As Direction, ByVal LeaderLength As Double, ByVal Rotation As Double, ByVal sizePx As Double)
        If (Dir = Direction.Down) Then
            HTMLLineOrds2(CN, Pos(0), Pos(1), Pos(0), Pos(1) - LeaderLength, 1, "blue", 1, "5 1")
        Else
            If (Dir = Direction.Up) Then
                HTMLLineOrds2(CN, Pos(0), Pos(1), Pos(0), Pos(1) + LeaderLength, 1, "blue", 1, "5 1")
            Else
                If (Dir = Direction.Left) Then
                    HTMLLineOrds2(CN, Pos(0) + LeaderLength, Pos(1), Pos(0), Pos(1), 1, "blue", 1, "5 1")
                Else
                    If (Dir = Direction.Right) Then
                        HTMLLineOrds2(CN, Pos(0), Pos(1), Pos(0) - LeaderLength, Pos(1), 1, "blue", 1, "5 1")
                    End If
                End If
            End If
        End If
        HTMLArrow(CN, sizePx, Pos, Rotation)
    End Sub
    ''' <summary>
    ''' Rotates a point by angle a in radians. With CCW True, (1,0) at a = π/2 becomes (0,−1); with
    ''' CCW False, it becomes (0,1). A new 2-element array is returned, and P is left unchanged.
    ''' </summary>
    Public Shared Function Transform(ByVal P() As Double, ByVal a As Double, Optional ByVal CCW As Boolean = True) As Double()
        Dim Pt() As Double = New Double(1) {}
        If CCW Then
            Pt(0) = P(0) * Math.Cos(a) + P(1) * Math.Sin(a)
            Pt(1) = -P(0) * Math.Sin(a) + P(1) * Math.Cos(a)
            Return Pt
        Else
            Pt(0) = P(0) * Math.Cos(a) - P(1) * Math.Sin(a)
            Pt(1) = P(0) * Math.Sin(a) + P(1) * Math.Cos(a)
            Return Pt
        End If
    End Function
    ''' <summary>
    ''' Builds a triangle with its tip at the origin and its base at y = sizePx, sizePx wide. Each
    ''' vertex is rotated by Rotation, then shifted to Position, and the triangle is drawn filled
    ''' yellow with a blue outline. The tip therefore lands exactly on Position.
    ''' </summary>
    Public Shared Sub HTMLArrow(ByVal CN As String, ByVal sizePx As Double, ByVal Position() As Double, ByVal Rotation As Double)
        Dim ArCoords As Double() = New Double(5) {}
        Dim Inv As Boolean
        Dim Counter As Integer
        Dim PTemp As Object
        Dim Ptmp As Double() = New Double(1) {}
        ArCoords(0) = 0
        ArCoords(1) = 0

        ArCoords(2) = ArCoords(0) + sizePx / 2
        ArCoords(3) = ArCoords(1) + sizePx

        ArCoords(4) = ArCoords(0) - sizePx / 2
        ArCoords(5) = ArCoords(1) + sizePx

        ' Steps through the array as x,y pairs. Inv is never assigned, so it stays False and
        ' Transform uses its CCW=False formulas.
        For Counter = 0 To 5 Step 2
            Ptmp(0) = ArCoords(Counter)
            Ptmp(1) = ArCoords(Counter + 1)
            PTemp = Transform(Ptmp, Rotation, Inv)
            ArCoords(Counter) = PTemp(0)
            ArCoords(Counter + 1) = PTemp(1)
        Next Counter

        ' Move changes ArCoords in place, so the drawing call below sees the shifted points.
        Move(ArCoords, Position)
        HTMLPolyline2D(CN, ArCoords, True, 1, True, "yellow", "blue")
    End Sub
    ''' <summary>
    ''' Adds Position to every x,y pair of the caller's array in place, since the array reference is
    ''' shared. The array must have an even length, or the last pair indexes past its end.
    ''' </summary>
    Public Shared Sub Move(ByVal ArrowCoords() As Double, ByVal Position() As Double)
        Dim Counter As Integer
        For Counter = 0 To UBound(ArrowCoords) Step 2
            ArrowCoords(Counter) = ArrowCoords(Counter) + Position(0)
            ArrowCoords(Counter + 1) = ArrowCoords(Counter + 1) + Position(1)
        Next Counter
    End Sub
    Public Shared Sub HtMLEndTitleWithTable()
        HTMLWriteLine("</TABLE>")
        HTMLWriteLine("</BODY>")
        HTMLWriteLine("</HTML>")
    End Sub
    ''' <summary>
    ''' Draws a two-arrow dimension of length LeaderLength with a text label. Pos is changed in
    ''' place, so the caller's array ends at the label position; PosTmp keeps the start.
    ''' Math.Atan(1) is π/4, so the rotations used are −π/2, π/2, 0 and π.
    ''' </summary>
    Public Shared Sub HTMLDimension(ByVal Pos As Double(), ByVal CN As String, ByVal CNH As Double, ByVal sizePx As Double, ByVal LeaderLength As Double, ByVal text As String, ByVal textPos As textPosition, ByVal IsXOrd As Boolean, ByVal rotAngle As Double)
        Dim Coords() As Double = New Double(5) {}
        Dim PosTmp() As Double = New Double(1) {}
        PosTmp(0) = Pos(0)
        PosTmp(1) = Pos(1)
        If IsXOrd Then
            ' The second arrow sits LeaderLength further along the axis, and each leader is half
            ' the span, so together the two leaders fill the gap between the arrowheads.
            AddArrow(Pos, CN, Direction.Left, LeaderLength / 2, -2 * Math.Atan(1), sizePx)
            Pos(0) = Pos(0) + LeaderLength
            AddArrow(Pos, CN, Direction.Right, LeaderLength / 2, 2 * Math.Atan(1), sizePx)
        Else
            AddArrow(Pos, CN, Direction.Up, LeaderLength / 2, 0, sizePx)
            Pos(1) = Pos(1) + LeaderLength
            AddArrow(Pos, CN, Direction.Down, LeaderLength / 2, 4 * Math.Atan(1), sizePx)
        End If
        ' With posRight, a horizontal dimension puts the text at its far end, and a vertical one
        ' offsets it by (5, 20) from the start.
        If (textPos = textPosition.posRight) Then
            If IsXOrd Then
                Pos(0) = PosTmp(0) + LeaderLength
                Pos(1) = PosTmp(1)
            Else
                Pos(0) = PosTmp(0) + 5
                Pos(1) = PosTmp(1) + 20
            End If
            HTMLTextRotated(CN, Pos(0), Pos(1), text, rotAngle, "blue", "blue")
        Else
            ' The centre label sits halfway along x. Its y is 5 less than the current Pos(1),
            ' which for a vertical dimension has already moved by LeaderLength.
            If (textPos = textPosition.posCentre) Then
                Pos(0) = PosTmp(0) + LeaderLength / 2
                Pos(1) = Pos(1) - 5
                HTMLTextRotated(CN, Pos(0), Pos(1), text, rotAngle, "blue", "blue")
            Else
                ' Any other position uses the same (5, 20) offset from the start that posRight
                ' uses for vertical dimensions.
                Pos(0) = PosTmp(0) + 5
                Pos(1) = PosTmp(1) + 20
                HTMLTextRotated(CN, Pos(0), Pos(1), text, rotAngle, "blue", "blue")
            End If
        End If
    End Sub
    ''' <summary>
    ''' FileClose takes a parameter array of file numbers, so the single number is wrapped in a
    ''' 1-element array.
    ''' </summary>
    Public Shared Sub HTMLFileClose(ByVal F As Integer)
        Dim FileNumber(0) As Integer
        FileNumber(0) = F
        FileClose(FileNumber)
    End Sub
    ''' <summary>
    ''' Puts the caption in the first of four cells and leaves three empty, to line up with
    ''' four-column report tables.
    ''' </summary>
    Public Shared Sub HTMLHeader1Row(ByVal Caption As String)
        HTMLWriteLine("<TR><TD><b><SPAN style='font-weight:normal; color: blue;'>" & Caption & "</SPAN></b></TD><TD></TD><TD></TD><TD></TD></TR>")
    End Sub
    ''' <summary>
    ''' Wraps each entry in a TD cell and writes one TR line. An empty array gives an empty row.
    ''' </summary>
    Public Shared Sub HTMLRow(ByVal CellData As String())
        Dim Row As String
        Dim Counter As Integer
        Row = "<TR>"
        For Counter = 0 To UBound(CellData)
            Row = Row & "<TD>" & CellData(Counter) & "</TD>"
        Next Counter
        Row = Row & "</TR>"
        HTMLWriteLine(Row)
    End Sub
    ''' <summary>
    ''' Same as HTMLRow, but each cell's text is styled blue at normal weight.
    ''' </summary>
    Public Shared Sub HTMLRowFormatted(ByVal CellData As String())
        Dim Row As String
        Dim Counter As Integer
        Row = "<TR>"
        For Counter = 0 To UBound(CellData)
            Row = Row & "<TD> <b> <SPAN style='font-weight:normal; color: blue;'>" & CellData(Counter) & "</SPAN></b> </TD>"
        Next Counter
        Row = Row & "</TR>"
        HTMLWriteLine(Row)
    End Sub
    ''' <summary>
    ''' Emits a self-contained script that starts the path at the canvas origin (0,0), then draws
    ''' lines to each x,y pair in turn. It fills the shape white and strokes it blue. Counter and
    ''' CounterC advance together, so an odd-length array fails on its last pair.
    ''' </summary>
    Public Shared Sub HTMLBarShape(ByVal CanvasName As String, ByVal Coords() As Double)
        Dim Counter As Integer
        Dim CounterC As Integer
        HTMLWriteLine("<script>")
        HTMLWriteLine("var canvas = document.getElementById('" & CanvasName & "');")
        HTMLWriteLine("var context = canvas.getContext('2d');")
        HTMLWriteLine("context.beginPath();")
        HTMLWriteLine("context.moveTo(" & 0 & "," & 0 & ");")
        CounterC = 0
        For Counter = 0 To UBound(Coords) Step 2
            HTMLWriteLine("context.lineTo(" & Coords(CounterC) & "," & Coords(CounterC + 1) & ");")
            CounterC = CounterC + 2
        Next Counter
        HTMLWriteLine("context.fillStyle = 'white';")
        HTMLWriteLine("context.fill();")
        HTMLWriteLine("context.lineWidth = 2;")
        HTMLWriteLine("context.strokeStyle = 'blue';")
        HTMLWriteLine("context.stroke();")
        HTMLWriteLine("</script>")
    End Sub
    ''' <summary>
    ''' Order matters: the file is created (truncated) first, then opened, then given a title row
    ''' marked as a new page.
    ''' </summary>
    Public Shared Sub HTMLOutputFile(ByVal fileName As String, ByVal Title As String)
        CreateOutPutHTMLFile(fileName)
        OpenHTMLFile(fileName)
        Dim NewPage As Boolean
        NewPage = True
        WriteHtmlTitleRow(Title, NewPage)
    End Sub
    ''' <summary>
    ''' Writes the polyline calls without script tags, so the caller must wrap them, as Try3D does.
    ''' Closed adds a line back to the first point, and Fill uses the given colour before the blue
    ''' stroke. ContextRotate is called with π/4 after the stroke.
    ''' </summary>
    Public Shared Sub HTMLPolyline2DTry(ByVal CanvasName As String, ByVal Coords() As Double, ByVal Closed As Boolean, ByVal Transparency As Double, ByVal Fill As Boolean, color As String)
        Dim Counter As Integer
        Dim CounterC As Integer
        HTMLWriteLine("var canvas = document.getElementById('" & CanvasName & "');")
        HTMLWriteLine("var context = canvas.getContext('2d');")
        HTMLWriteLine("context.globalAlpha =" & Transparency & ";")
        HTMLWriteLine("context.beginPath();")
        CounterC = 0
        For Counter = 0 To UBound(Coords) Step 2
            If Counter = 0 Then
                HTMLWriteLine("context.moveTo(" & Coords(0) & "," & Coords(1) & ");")
            Else
                HTMLWriteLine("context.lineTo(" & Coords(Counter) & "," & Coords(Counter + 1) & ");")
            End If
        Next Counter
        If Closed Then
            HTMLWriteLine("context.lineTo(" & Coords(0) & "," & Coords(1) & ");")
        End If
        If Fill Then
            HTMLWriteLine("context.fillStyle = '" & color & "';")
            HTMLWriteLine("context.fill();")
        End If
        HTMLWriteLine("context.lineWidth = 2;")
        HTMLWriteLine("context.strokeStyle = 'blue';")
        HTMLWriteLine("context.stroke();")
        ContextRotate(Math.Atan(1))

    End Sub
    ''' <summary>
    ''' Writes the single line "Trail" to Output.txt through VB file number 1: create, open, print,
    ''' then close.
    ''' </summary>
    Public Shared Sub TryNotepaOutputFiles()
        Dim OutputName As String
        OutputName = "Output"
        CreateOutPutFile(OutputName)
        OpenFile(OutputName)
        PrintLine(1, "Trail")
        CloseFile(1)
    End Sub
    ''' <summary>
    ''' Creates or overwrites the .txt file through the FileSystemObject and closes it at once, so
    ''' FileOpen can reopen it.
    ''' </summary>
    Public Shared Sub CreateOutPutFile(ByVal F As String)
        Dim fso = CreateObject("Scripting.FileSystemObject")
        Dim s = fso.CreateTextFile("D:\" & F & ".txt", True)
        s.Close()
    End Sub
    ''' <summary>
    ''' Opens the .txt file on VB file number 1 in Output mode, which truncates it.
    ''' </summary>
    Public Shared Sub OpenFile(ByVal F As String)
        Dim OutPutFileName
        OutPutFileName = "D:\" & F & ".txt"
        FileOpen(1, OutPutFileName, OpenMode.Output)
    End Sub
    ''' <summary>
    ''' Wraps the number in an array for FileClose's parameter array, like HTMLFileClose.
    ''' </summary>
    Public Shared Sub CloseFile(ByVal F As Integer)
        Dim FN(0) As Integer
        FN(0) = F
        FileClose(FN)
    End Sub
    ''' <summary>
    ''' Ends the HTML output that HTMLOutputFile started; all HTMLWriteLine and WriteLine calls for
    ''' the file must come before this.
    ''' </summary>
    Public Shared Sub CloseHTMLFile()
        fileName.AutoFlush = True
        fileName.Close()
    End Sub
    ''' <summary>
    ''' Writes to the same shared fileName writer as HTMLWriteLine.
    ''' </summary>
    Public Shared Sub WriteLine(ByVal str As String)
        fileName.WriteLine(str)
    End Sub
    ''' <summary>
    ''' Creates an empty .html file and closes the handle straight away, so the open step in
    ''' HTMLOutputFile can take it over.
    ''' </summary>
    Public Shared Sub CreateOutPutHTMLFile(ByVal F As String)
        Dim fso = CreateObject("Scripting.FileSystemObject")
        Dim s = fso.CreateTextFile("D:\" & F & ".html", True)
        s.Close()
    End Sub
End Class
