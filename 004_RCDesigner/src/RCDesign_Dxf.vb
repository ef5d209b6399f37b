' Writes drawings as plain-text DXF files and also provides small sorting and extreme-value
' helpers for flat or two-dimensional arrays. Each DXF helper appends lines to a shared
' StreamWriter as DXF pairs: a group-code line, then a value line. The caller must therefore call
' them in file order: SECTION, BLOCKS, the model-space and paper-space blocks, the user block
' definitions with their geometry, ENDSEC, then an ENTITIES section of INSERT records, and finally
' DXFEOF. DXFCommonFile and DXFStairCase drive that sequence, taking the file path, layer, block
' names, colour, rotation and insertion points from an RCDesignProperties instance. The sorts are
' bubble-style passes that swap whole rows or columns in place.
Imports AEC.Application
Imports System.Math
Imports System.IO
Imports System.Runtime.InteropServices

Partial Public Class RCDesign

    ''' <summary>
    ''' Coords is read as flat x,y pairs (x0,y0,x1,y1,...), so it must have an even length. Returns
    ''' the largest |y| and sets ID to the x paired with it, converted to Integer. Both sides are
    ''' rounded to 10 decimals and compared with a strict &gt;, so a later tie never replaces the
    ''' first hit. Example: {1,-3, 2,5, 3,-5} gives 5 with ID = 2.
    ''' </summary>
    Public Shared Function MaxYwithXAbsID(ByVal Coords() As Double, ByRef ID As Integer) As Double

        ID = Coords(0)
        Dim i As Integer
        Dim MaxY As Double
        MaxY = Math.Abs(Coords(1))

        For i = 2 To UBound(Coords) Step 2
            If Math.Round(Math.Abs(Coords(i + 1)), 10) > Math.Round(MaxY, 10) Then
                MaxY = Math.Abs(Coords(i + 1))
                ID = Coords(i)
            End If
        Next

        Return MaxY

    End Function

    ''' <summary>
    ''' Also reads flat x,y pairs and returns the smallest |y|. Loc ends as a midpoint that spans
    ''' the run of minimum segments.
    ''' </summary>
    Public Shared Function MinYwithX_AbsoluteMin(ByVal Coords() As Double, ByRef Loc As Double) As Double

        Loc = Coords(0)
        Dim i As Integer
        Dim MinY As Double
        ' i is still 0 here, so the starting minimum is |Coords(1)|, the first pair's y.
        MinY = Math.Abs(Coords(i + 1))
        Dim Line2Loc As Double

        ' The loop stops one pair early so that Coords(i + 2), the next x, always exists. The last
        ' pair's y is never compared.
        For i = 2 To UBound(Coords) - 2 Step 2
            ' A strict < fires only on a new minimum. Loc becomes the midpoint between this x and
            ' the next x, which marks the first segment at that minimum.
            If Math.Round(Math.Abs(Coords(i + 1)), 10) < Math.Round(MinY, 10) Then
                MinY = Math.Abs(Coords(i + 1))
                Loc = (Coords(i) + Coords(i + 2)) / 2
            End If
            ' A <= also fires on ties, so Line2Loc tracks the last segment at the current minimum.
            ' Example: {0,4, 1,2, 2,3, 3,2, 4,5} sets Loc = 1.5 and Line2Loc = 3.5, so the final
            ' Loc is 2.5.
            If Math.Round(Math.Abs(Coords(i + 1)), 10) <= Math.Round(MinY, 10) Then
                Line2Loc = (Coords(i) + Coords(i + 2)) / 2
            End If
        Next

        Loc = (Loc + Line2Loc) / 2

        Return MinY

    End Function

    ''' <summary>
    ''' Treats the array as (field, record) and orders the records, which lie along the second
    ''' index, by field SortOnIndex. For each position IDim, it compares the record there with every
    ''' later record and swaps when they are out of order. Position IDim therefore ends with the
    ''' smallest record (or the largest, when descending), and that record is then copied to
    ''' SortedArray. Arrays are reference types, so the caller's UnsortedArray is reordered too.
    ''' </summary>
    Public Shared Sub sortDoubleDimensionArrayAscendingFirstDimensionSecondIndex(ByVal UnsortedArray(,) As Object, ByRef SortedArray(,) As Object, ByVal IsAscending As Boolean, ByVal SortOnIndex As Integer)

        Dim Temp1(,), Temp0(,) As Object
        Dim j As Integer
        Dim JDim As Integer
        Dim i As Integer
        Dim IDim As Integer
        JDim = UBound(UnsortedArray, 1) 'colIndex max
        ' Temp1 holds a copy of the record at IDim and Temp0 holds the record being swapped in.
        ' Temp1 is reloaded on every i, so after a swap it already holds the new occupant.
        ReDim Temp1(JDim, 0) ' temp1 var for arranging the value collection in correct uctr in increasing order
        ReDim Temp0(JDim, 0) ' temp0 var for arranging the value collection in correct uctr in increasing order

        ' ReDim Preserve can only change the last dimension. SortedArray must therefore be Nothing
        ' or already have JDim + 1 rows.
        ReDim Preserve SortedArray(JDim, UBound(UnsortedArray, 2))

        For IDim = 0 To UBound(UnsortedArray, 2)
            For i = IDim To UBound(UnsortedArray, 2) - 1
                For j = 0 To JDim
                    Temp1(j, 0) = UnsortedArray(j, IDim)
                Next
                If IsAscending Then
                    ' Object operands are compared late-bound, so mixed numeric and string fields
                    ' are compared by the runtime's conversion rules.
                    If Temp1(SortOnIndex, 0) > UnsortedArray(SortOnIndex, i + 1) Then
                        For j = 0 To JDim
                            Temp0(j, 0) = UnsortedArray(j, i + 1)
                        Next
                        For j = 0 To JDim
                            UnsortedArray(j, IDim) = Temp0(j, 0)
                        Next
                        For j = 0 To JDim
                            UnsortedArray(j, i + 1) = Temp1(j, 0)
                        Next
                    End If
                Else
                    If Temp1(SortOnIndex, 0) < UnsortedArray(SortOnIndex, i + 1) Then
                        For j = 0 To JDim
                            Temp0(j, 0) = UnsortedArray(j, i + 1)
                        Next
                        For j = 0 To JDim
                            UnsortedArray(j, IDim) = Temp0(j, 0)
                        Next
                        For j = 0 To JDim
                            UnsortedArray(j, i + 1) = Temp1(j, 0)
                        Next
                    End If
                End If
            Next i

            For j = 0 To JDim
                SortedArray(j, IDim) = UnsortedArray(j, IDim)
            Next
        Next IDim
    End Sub

    ''' <summary>
    ''' Orders the rows of array1 ascending by column 0 with a bubble sort. Each outer pass carries
    ''' the largest remaining row to the bottom, and that row is then copied into array2. array2 is
    ''' filled from its last row upward, and array1 is reordered as well.
    ''' </summary>
    Public Sub sortDoubleDimensionArrayAscendingSecondDimensionFirstIndex(ByVal array1(,) As Object, ByRef array2(,) As Object)

        Dim Temp1(,), Temp0(,) As Object
        Dim totRows, totCol, cnt, Col As Integer

        totCol = UBound(array1, 2)

        ReDim Temp1(0, totCol)
        ReDim Temp0(0, totCol)
        ReDim Preserve array2(UBound(array1, 1), totCol)

        For totRows = 0 To UBound(array1, 1)
            For cnt = 0 To UBound(array1, 1) - 1
                For Col = 0 To totCol
                    Temp1(0, Col) = array1(cnt, Col)
                Next

                If Temp1(0, 0) > array1(cnt + 1, 0) Then
                    For Col = 0 To totCol
                        Temp0(0, Col) = array1(cnt + 1, Col)
                    Next
                    For Col = 0 To totCol
                        array1(cnt, Col) = Temp0(0, Col)
                    Next
                    For Col = 0 To totCol
                        array1(cnt + 1, Col) = Temp1(0, Col)
                    Next
                End If
            Next

            For Col = 0 To totCol
                ' After pass totRows, the row at UBound - totRows is final. Example: with 3 rows,
                ' pass 0 fixes row 2, pass 1 fixes row 1, and pass 2 fixes row 0.
                array2(UBound(array1, 1) - totRows, Col) = array1(UBound(array1, 1) - totRows, Col)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Bubble sort for a 1-D array, ascending or descending. After each full pass, the next element
    ''' from the end is final and is copied into SortedArray. Example: {3,1,2} ascending becomes
    ''' {1,2,3} after pass 0, and SortedArray(2) = 3.
    ''' </summary>
    Public Shared Sub sortSingleDimensionArray(ByVal UnsortedArray() As Double, ByRef SortedArray() As Double, ByVal IsAscending As Boolean)

        Dim Temp1(), Temp0() As Double
        Dim i, IDim As Integer
        ReDim Temp1(0) ' temp1 var for arranging the value collection in correct uctr in increasing order
        ReDim Temp0(0) ' temp0 var for arranging the value collection in correct uctr in increasing order
        ReDim Preserve SortedArray(UBound(UnsortedArray, 1))

        For IDim = 0 To UBound(UnsortedArray, 1)
            For i = 0 To UBound(UnsortedArray, 1) - 1
                Temp1(0) = UnsortedArray(i)
                If IsAscending Then
                    If Temp1(0) > UnsortedArray(i + 1) Then
                        Temp0(0) = UnsortedArray(i + 1)
                        UnsortedArray(i) = Temp0(0)
                        UnsortedArray(i + 1) = Temp1(0)
                    End If
                Else
                    If Temp1(0) < UnsortedArray(i + 1) Then
                        Temp0(0) = UnsortedArray(i + 1)
                        UnsortedArray(i) = Temp0(0)
                        UnsortedArray(i + 1) = Temp1(0)
                    End If
                End If
            Next i
            SortedArray(UBound(UnsortedArray, 1) - IDim) = UnsortedArray(UBound(UnsortedArray, 1) - IDim)
        Next IDim

    End Sub

    ''' <summary>
    ''' Group code 0 followed by SECTION opens a section; its name must be written next.
    ''' </summary>
    Public Shared Sub DXFStartSection(ByVal sw As StreamWriter)

        sw.WriteLine("0")
        sw.WriteLine("SECTION")

    End Sub

    ''' <summary>
    ''' Names the open section ENTITIES (group 2). Any INSERT or other entity records must follow
    ''' it.
    ''' </summary>
    Public Shared Sub DXFEntities(ByVal sw As StreamWriter)

        sw.WriteLine(2)
        sw.WriteLine("ENTITIES")

    End Sub

    ''' <summary>
    ''' Opens a TABLES section and its first TABLE. The table type must follow, for example from
    ''' DXFLineType, and the table is closed with DXFEndTable.
    ''' </summary>
    Public Shared Sub DXFStartTables(ByVal sw As StreamWriter)

        sw.WriteLine(2)
        sw.WriteLine("TABLES")
        sw.WriteLine(0)
        sw.WriteLine("TABLE")


    End Sub

    Public Shared Sub DXFEndTable(ByVal sw As StreamWriter)

        sw.WriteLine(0)
        sw.WriteLine("ENDTAB")

    End Sub

    ''' <summary>
    ''' LTYPE table with a maximum count of 1 (group 70) and one CONTINUOUS entry. In that entry, 72
    ''' is the alignment code 65 ('A'), 73 is zero dash elements and 40 is a total pattern length of
    ''' 0.
    ''' </summary>
    Public Shared Sub DXFLineType(ByVal sw As StreamWriter)

        sw.WriteLine(2)
        sw.WriteLine("LTYPE")
        sw.WriteLine(70)
        sw.WriteLine(1)
        sw.WriteLine(0)
        sw.WriteLine("LTYPE")
        sw.WriteLine(2)
        sw.WriteLine("CONTINUOUS")
        sw.WriteLine(70)
        sw.WriteLine(0)
        sw.WriteLine(3)
        sw.WriteLine("Solid Line")
        sw.WriteLine(72)
        sw.WriteLine(65)
        sw.WriteLine(73)
        sw.WriteLine(0)
        sw.WriteLine(40)
        sw.WriteLine("0.0")

    End Sub

    ''' <summary>
    ''' Writes the layer (group 8) and colour 3 (group 62) pairs that an entity record carries.
    ''' </summary>
    Public Shared Sub DXFLayer1(ByVal LayerName As String, ByVal sw As StreamWriter)

        sw.WriteLine(8)
        sw.WriteLine(LayerName)
        sw.WriteLine(62)
        sw.WriteLine(3)

    End Sub


    ''' <summary>
    ''' Layer table holding one layer named "0" with colour 7 (group 62) and linetype CONTINUOUS
    ''' (group 6).
    ''' </summary>
    Public Shared Sub DXFLayer(ByVal sw As StreamWriter)

        sw.WriteLine(2)
        sw.WriteLine("Layer")
        sw.WriteLine(70)
        sw.WriteLine(1)
        sw.WriteLine(0)
        sw.WriteLine("Layer")
        sw.WriteLine(2)
        sw.WriteLine(0)
        sw.WriteLine(70)
        sw.WriteLine(0)
        sw.WriteLine(62)
        sw.WriteLine(7)
        sw.WriteLine(6)
        sw.WriteLine("CONTINUOUS")


    End Sub

    ''' <summary>
    ''' STANDARD text style: variable height 0 (40), width factor 1 (41), oblique angle 0 (50),
    ''' generation flags 0 (71), last used height 2.5 (42), font file "txt" (3) and an empty
    ''' big-font name (4).
    ''' </summary>
    Public Shared Sub DXFTextStyle(ByVal sw As StreamWriter)

        sw.WriteLine(2)
        sw.WriteLine("Style")
        sw.WriteLine(70)
        sw.WriteLine(1)
        sw.WriteLine(0)
        sw.WriteLine("Style")
        sw.WriteLine(2)
        sw.WriteLine("STANDARD")
        sw.WriteLine(70)
        sw.WriteLine(0)
        sw.WriteLine(40)
        sw.WriteLine("0.0")
        sw.WriteLine(41)
        sw.WriteLine("1.0")
        sw.WriteLine(50)
        sw.WriteLine("0.0")
        sw.WriteLine(71)
        sw.WriteLine(0)
        sw.WriteLine(42)
        sw.WriteLine(2.5)
        sw.WriteLine(3)
        sw.WriteLine("txt")
        sw.WriteLine(4)
        sw.WriteLine("")


    End Sub

    ''' <summary>
    ''' Empty VIEW table header with an entry count of 0; DXFEndTable must still close it.
    ''' </summary>
    Public Shared Sub DXFView(ByVal sw As StreamWriter)

        sw.WriteLine(2)
        sw.WriteLine("View")
        sw.WriteLine(70)
        sw.WriteLine(0)

    End Sub

    ''' <summary>
    ''' Empty UCS table header with an entry count of 0, closed the same way.
    ''' </summary>
    Public Shared Sub DXFUCS(ByVal sw As StreamWriter)

        sw.WriteLine(2)
        sw.WriteLine("UCS")
        sw.WriteLine(70)
        sw.WriteLine(0)

    End Sub

    ''' <summary>
    ''' APPID table declaring two registered applications, ACAD and ACAD_PSEXT. This is why the
    ''' count in group 70 is 2.
    ''' </summary>
    Public Sub DXFAPPID(ByVal sw As StreamWriter)

        sw.WriteLine(2)
        sw.WriteLine("APPID")
        sw.WriteLine(70)
        sw.WriteLine(2)
        sw.WriteLine(0)
        sw.WriteLine("APPID")
        sw.WriteLine(2)
        sw.WriteLine("ACAD")
        sw.WriteLine(70)
        sw.WriteLine(0)
        sw.WriteLine(0)
        sw.WriteLine("APPID")
        sw.WriteLine(2)
        sw.WriteLine("ACAD_PSEXT")
        sw.WriteLine(70)
        sw.WriteLine(0)

    End Sub


    Public Shared Sub DXFEndSection(ByVal sw As StreamWriter)

        sw.WriteLine(0)
        sw.WriteLine("ENDSEC")

    End Sub

    ''' <summary>
    ''' Names the open section BLOCKS; block definitions follow until DXFEndSection.
    ''' </summary>
    Public Shared Sub DXFBlocksStart(ByVal sw As StreamWriter)

        sw.WriteLine(2)
        sw.WriteLine("BLOCKS")

    End Sub

    ''' <summary>
    ''' Header of the $MODEL_SPACE block, with its base point taken from MSOrigin(0..2), so MSOrigin
    ''' needs at least three elements. The name is repeated in group 3, and group 1 is left empty.
    ''' DXFBlockEnd must close it.
    ''' </summary>
    Public Shared Sub DXFBlockModelSpace(ByVal MSOrigin() As Double, ByVal LayerName As String, ByVal sw As StreamWriter)

        sw.WriteLine(0)
        sw.WriteLine("BLOCK")
        sw.WriteLine(8)
        sw.WriteLine(LayerName)
        sw.WriteLine(2)
        sw.WriteLine("$MODEL_SPACE")
        sw.WriteLine(70)
        sw.WriteLine(0)
        sw.WriteLine(10)
        sw.WriteLine(MSOrigin(0))
        sw.WriteLine(20)
        sw.WriteLine(MSOrigin(1))
        sw.WriteLine(30)
        sw.WriteLine(MSOrigin(2))
        sw.WriteLine(3)
        sw.WriteLine("$MODEL_SPACE")
        sw.WriteLine(1)
        sw.WriteLine("")


    End Sub

    Public Shared Sub DXFBlockEnd(ByVal sw As StreamWriter)

        sw.WriteLine(0)
        sw.WriteLine("ENDBLK")

    End Sub

    ''' <summary>
    ''' Same header for $PAPER_SPACE, except that no layer pair is written.
    ''' </summary>
    Public Shared Sub DXFBlockPaperSpace(ByVal PSOrigin() As Double, ByVal sw As StreamWriter)

        sw.WriteLine(0)
        sw.WriteLine("BLOCK")
        sw.WriteLine(2)
        sw.WriteLine("$PAPER_SPACE")
        sw.WriteLine(70)
        sw.WriteLine(0)
        sw.WriteLine(10)
        sw.WriteLine(PSOrigin(0))
        sw.WriteLine(20)
        sw.WriteLine(PSOrigin(1))
        sw.WriteLine(30)
        sw.WriteLine(PSOrigin(2))
        sw.WriteLine(3)
        sw.WriteLine("$PAPER_SPACE")
        sw.WriteLine(1)
        sw.WriteLine("")

    End Sub

    ''' <summary>
    ''' Starts a user block and sets its layer. DXFBlockName must follow before any geometry, and
    ''' DXFBlockEnd closes the block.
    ''' </summary>
    Public Shared Sub DXFBlocksUser(ByVal Layer As String, ByVal sw As StreamWriter)

        sw.WriteLine(0)
        sw.WriteLine("BLOCK")
        sw.WriteLine(8)
        sw.WriteLine(Layer)

    End Sub

    ''' <summary>
    ''' Completes the user block header with its name and base point. The block's entity records are
    ''' written straight after this.
    ''' </summary>
    Public Shared Sub DXFBlockName(ByVal BlockName As String, ByVal BlockOrigin() As Double, ByVal sw As StreamWriter)

        sw.WriteLine(2)
        sw.WriteLine(BlockName)
        sw.WriteLine(70)
        sw.WriteLine(0)
        sw.WriteLine(10)
        sw.WriteLine(BlockOrigin(0))
        sw.WriteLine(20)
        sw.WriteLine(BlockOrigin(1))
        sw.WriteLine(30)
        sw.WriteLine(BlockOrigin(2))
        sw.WriteLine(3)
        sw.WriteLine(BlockName)
        sw.WriteLine(1)
        sw.WriteLine("")

    End Sub

    ''' <summary>
    ''' INSERT entity that places the named block at InsertionPoint. The X, Y and Z scales go in
    ''' groups 41, 42 and 43, and the rotation, in degrees as DXF expects, goes in group 50.
    ''' </summary>
    Public Shared Sub DXFBlockInsert(ByVal BlockName As String, ByVal InsertionPoint() As Double, ByVal Layer As String, ByVal Xscale As Double, ByVal Yscale As Double, ByVal ZScale As Double, ByVal RotationAngle As Double, ByVal sw As StreamWriter)

        sw.WriteLine(0)
        sw.WriteLine("INSERT")
        sw.WriteLine(8)
        sw.WriteLine(Layer)
        sw.WriteLine(2)
        sw.WriteLine(BlockName)
        sw.WriteLine(10)
        sw.WriteLine(InsertionPoint(0))
        sw.WriteLine(20)
        sw.WriteLine(InsertionPoint(1))
        sw.WriteLine(30)
        sw.WriteLine(InsertionPoint(2))
        sw.WriteLine(41)
        sw.WriteLine(Xscale)
        sw.WriteLine(42)
        sw.WriteLine(Yscale)
        sw.WriteLine(43)
        sw.WriteLine(ZScale)
        sw.WriteLine(50)
        sw.WriteLine(RotationAngle)

    End Sub

    ''' <summary>
    ''' Closes the current section and then writes EOF. It is used in place of DXFEndSection for the
    ''' final section.
    ''' </summary>
    Public Shared Sub DXFEOF(ByVal sw As StreamWriter)

        sw.WriteLine(0)
        sw.WriteLine("ENDSEC")
        sw.WriteLine(0)
        sw.WriteLine("EOF")

    End Sub


    ''' <summary>
    ''' Builds a single-block drawing. Only RC.BlockName(0) is defined, and its contents depend on
    ''' Enty: Faces writes RC.Faces, Bars writes main-bar polylines, and SlabWithOpening and Footing
    ''' leave the block empty. The block is then inserted once per point in RC.InsertionPoints at
    ''' unit scale.
    ''' </summary>
    Public Shared Sub DXFCommonFile(ByRef RC As RCDesignProperties, ByVal Enty As RCDesign.Entity)

        Dim DxfFileName As String = RC.DxfFileName
        Dim outputFilePath As String = RC.outputFilePath
        ' The path is joined by plain concatenation, so outputFilePath must already end with a
        ' separator. Passing False overwrites any existing file.
        Using DxFile As New StreamWriter(outputFilePath & DxfFileName & ".dxf", False)
        ' AutoFlush pushes every WriteLine to disk straight away, so a failure part-way leaves the
        ' lines written up to that point.
        DxFile.AutoFlush = True

        Dim BlockOrigin(2) As Double

        BlockOrigin(0) = 0
        BlockOrigin(1) = 0
        BlockOrigin(2) = 0

        DXFStartSection(DxFile)

        DXFBlocksStart(DxFile)

        DXFBlockModelSpace(BlockOrigin, RC.LayerName, DxFile)
        DXFBlockEnd(DxFile)

        DXFBlockPaperSpace(BlockOrigin, DxFile)
        DXFBlockEnd(DxFile)

        Dim i As Integer
        DXFBlocksUser(RC.LayerName, DxFile)

        DXFBlockName(RC.BlockName(0), BlockOrigin, DxFile)

        Select Case Enty
            Case Entity.SlabWithOpening
            Case Entity.Footing
            Case Entity.Faces
                DXFGenerateFacesOnBlock(RC.Faces, RC.LayerName, DxFile)
            Case Entity.Bars
                DXFGeneratePolyLineOnBlock(RC, RC.LayerName, RC.Color, DxFile)
        End Select

        DXFBlockEnd(DxFile)

        ' The BLOCKS section must be closed before the ENTITIES section opens, because DXF
        ' sections cannot nest.
        DXFEndSection(DxFile)
        DXFStartSection(DxFile)

        DXFEntities(DxFile)

        Dim InsPnt(2) As Double
        ' InsertionPoints is indexed (coordinate, point), with rows 0 to 2 holding x, y and z. One
        ' INSERT is written per column.
        For i = 0 To UBound(RC.InsertionPoints, 2)

            InsPnt(0) = RC.InsertionPoints(0, i)
            InsPnt(1) = RC.InsertionPoints(1, i)
            InsPnt(2) = RC.InsertionPoints(2, i)

            DXFBlockInsert(RC.BlockName(0), InsPnt, RC.LayerName, 1, 1, 1, RC.RotationAngle, DxFile)
        Next i

        DXFEOF(DxFile)
        DxFile.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Builds a staircase drawing with one block per entry in RC.BlockName. MainBars gets one
    ''' polyline per object name, DistBars gets a single straight bar, and Solid gets faces. Any
    ''' other name gives an empty block. Each block is then inserted in ENTITIES according to its
    ''' name.
    ''' </summary>
    Public Shared Sub DXFStairCase(ByRef RC As RCDesignProperties, ByVal SolidInsPnt() As Double)

        Dim DxfFileName As String = RC.DxfFileName
        Dim outputFilePath As String = RC.outputFilePath
        Using DxFile As New StreamWriter(outputFilePath & DxfFileName & ".dxf", False)
        DxFile.AutoFlush = True

        Dim BlockOrigin(2) As Double

        BlockOrigin(0) = 0
        BlockOrigin(1) = 0
        BlockOrigin(2) = 0

        DXFStartSection(DxFile)
        DXFBlocksStart(DxFile)
        DXFBlockModelSpace(BlockOrigin, RC.LayerName, DxFile)
        DXFBlockEnd(DxFile)
        DXFBlockPaperSpace(BlockOrigin, DxFile)
        DXFBlockEnd(DxFile)

        Dim i As Integer
        For i = 0 To UBound(RC.BlockName)

            DXFBlocksUser(RC.LayerName, DxFile)
            DXFBlockName(RC.BlockName(i), BlockOrigin, DxFile)

            If RC.BlockName(i) = "MainBars" Then
                DXFGeneratePolyLineOnBlock(RC, RC.LayerName, RC.Color, DxFile)
            ElseIf RC.BlockName(i) = "DistBars" Then
                ' Select with an empty filter returns every row of SCaseDistBars.
                Dim ScaseDistBarsDr() As MyTables.SCaseDistBarsRow = RC.SCaseDistBars.Select("")
                DXFGeneratePolyLineOnBlock(RC, ScaseDistBarsDr, RC.LayerName, RC.Color, DxFile)
            ElseIf RC.BlockName(i) = "Solid" Then
                ' SolidStairCase must run first, because it fills RC.Faces, which the next call
                ' writes.
                Call SolidStairCase(RC)
                DXFGenerateFacesOnBlock(RC.Faces, RC.LayerName, DxFile)
            End If

            DXFBlockEnd(DxFile)

        Next

        DXFEndSection(DxFile)
        DXFStartSection(DxFile)
        DXFEntities(DxFile)

        Dim InsPnt(2) As Double
        Dim j As Integer

        For i = 0 To UBound(RC.BlockName)

            If RC.BlockName(i) = "MainBars" Then
                ' Main bars are repeated across the waist width at mBarSpacing / 1000 apart.
                ' Example: a WaistWidth of 1.0 and spacing of 250 give Int(4) = 4 inserts at x =
                ' 0, 0.25, 0.5 and 0.75.
                For j = 0 To Int(RC.WaistWidth.value / (RC.mBarSpacing.value / 1000)) - 1
                    ' Grows the insertion-point array to j + 1 columns. Only the last dimension
                    ' changes, which ReDim Preserve requires.
                    ReDim Preserve RC.InsertionPoints(2, j)
                    InsPnt(0) = j * RC.mBarSpacing.value / 1000
                    InsPnt(1) = 0
                    InsPnt(2) = 0
                    DXFBlockInsert(RC.BlockName(i), InsPnt, RC.LayerName, 1, 1, 1, RC.RotationAngle, DxFile)
                Next

            ElseIf RC.BlockName(i) = "DistBars" Then
                ' One INSERT is written per distribution-bar row, at that row's X, Y and Z. j is
                ' not reset here, so the array size continues from wherever j stood.
                For Each r As MyTables.SCaseDistBarsRow In RC.SCaseDistBars
                    ReDim Preserve RC.InsertionPoints(2, j)
                    InsPnt(0) = r.X
                    InsPnt(1) = r.Y
                    InsPnt(2) = r.Z
                    j = j + 1
                    DXFBlockInsert(RC.BlockName(i), InsPnt, RC.LayerName, 1, 1, 1, RC.RotationAngle, DxFile)
                Next
            ElseIf RC.BlockName(i) = "Solid" Then
                ' The solid is placed once, at the caller's SolidInsPnt.
                DXFBlockInsert(RC.BlockName(i), SolidInsPnt, RC.LayerName, 1, 1, 1, RC.RotationAngle, DxFile)
            End If

        Next

        DXFEOF(DxFile)
        DxFile.Close()
        End Using

    End Sub

    ''' <summary>
    ''' POLYLINE header on layer "0" with a dummy 0,0,0 point. Group 66 = 1 announces that vertices
    ''' follow, and flag 8 marks a 3D polyline. The VERTEX records must follow, and the polyline
    ''' must end with SEQEND.
    ''' </summary>
    Public Shared Sub DxfDefinePolyLine(ByVal Layer As String, ByVal ColorCode As Integer, ByVal sw As StreamWriter)

        sw.WriteLine(0)
        sw.WriteLine("POLYLINE")
        sw.WriteLine(8)
        sw.WriteLine(0)
        sw.WriteLine(10)
        sw.WriteLine(0.0)
        sw.WriteLine(20)
        sw.WriteLine(0.0)
        sw.WriteLine(30)
        sw.WriteLine(0.0)
        sw.WriteLine(66)
        sw.WriteLine(1)
        sw.WriteLine(70) '.DXF does not like it here, 3DMax does
        sw.WriteLine(8)

    End Sub

    ''' <summary>
    ''' Writes one straight two-vertex polyline along X, from 0 to RC.WaistWidth at y = z = 0.
    ''' Example: a width of 1.5 gives (0,0,0) and (1.5,0,0). Vertex flag 32 marks a 3D polyline
    ''' vertex.
    ''' </summary>
    Public Shared Sub DXFGeneratePolyLineOnBlock(ByRef RC As RCDesignProperties, ByVal drA() As MyTables.SCaseDistBarsRow, ByVal LyrName As String, ByVal Color As Integer, ByVal sw As StreamWriter)

        DxfDefinePolyLine(LyrName, Color, sw)

        Dim i As Integer
        For i = 0 To 1
            sw.WriteLine(0)
            sw.WriteLine("VERTEX")
            sw.WriteLine(8)
            sw.WriteLine(0)
            sw.WriteLine(10)
            sw.WriteLine(i * RC.WaistWidth.value)
            sw.WriteLine(20)
            sw.WriteLine(0)
            sw.WriteLine(30)
            sw.WriteLine(0)
            sw.WriteLine(70)
            sw.WriteLine(32)
        Next i
        sw.WriteLine(0)
        sw.WriteLine("SEQEND")
        sw.WriteLine(8)
        sw.WriteLine(0)

    End Sub

    ''' <summary>
    ''' Writes one polyline per name in RC.ObjectNames. Its vertices are the SCaseMainBars rows
    ''' whose Narration matches that name, taken in ascending ID order. A name with no rows produces
    ''' a polyline with no vertices.
    ''' </summary>
    Public Shared Sub DXFGeneratePolyLineOnBlock(ByRef RC As RCDesignProperties, ByVal LyrName As String, ByVal Color As Integer, ByVal sw As StreamWriter)

        Dim j As Integer
        For j = 0 To UBound(RC.ObjectNames)
            DxfDefinePolyLine(LyrName, Color, sw)
            ' Single quotes are doubled so that a name containing an apostrophe still forms a
            ' valid filter expression.
            Dim ScaseMainBarsDr() As MyTables.SCaseMainBarsRow = RC.SCaseMainBars.Select("Narration='" & Replace(RC.ObjectNames(j), "'", "''") & "'", "ID Asc")
            Dim i, k As Integer
            k = 0
            For i = 0 To UBound(ScaseMainBarsDr)
                sw.WriteLine(0)
                sw.WriteLine("VERTEX")
                sw.WriteLine(8)
                sw.WriteLine(0)
                sw.WriteLine(10)
                sw.WriteLine(ScaseMainBarsDr(i).X)
                sw.WriteLine(20)
                sw.WriteLine(ScaseMainBarsDr(i).Y)
                sw.WriteLine(30)
                sw.WriteLine(ScaseMainBarsDr(i).Z)
                sw.WriteLine(70)
                sw.WriteLine(32)
                k = k + 1
            Next
            sw.WriteLine(0)
            sw.WriteLine("SEQEND")
            sw.WriteLine(8)
            sw.WriteLine(0)
        Next

    End Sub

    ''' <summary>
    ''' Writes only the 3DFACE header: the subclass marker AcdbFace, the layer and the colour. The
    ''' corner coordinate groups must follow for a complete face.
    ''' </summary>
    Public Shared Sub DxfDefine3DFace(ByVal Layer As String, ByVal ColorCode As Integer, ByVal sw As StreamWriter)

        sw.WriteLine(0)
        sw.WriteLine("3DFACE")
        sw.WriteLine(100)
        sw.WriteLine("AcdbFace")
        sw.WriteLine(8)
        sw.WriteLine(Layer)
        sw.WriteLine(62)
        sw.WriteLine(ColorCode)

    End Sub

End Class
