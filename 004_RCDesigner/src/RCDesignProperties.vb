''' <summary>
''' Inputs and results of one design job (beam, column, staircase, DXF solid). A class, so
''' that a job changes it also where it is passed ByVal.
''' </summary>
Public Class RCDesignProperties

    'report and file output
    Public WriteToFile As Boolean
    ''' <summary>
    ''' Report name: the beam design writes "BEAM &lt;name&gt; DESIGN IS 456.html", the column
    ''' design "COLUMN &lt;name&gt; DESIGN IS 13920.html" and the staircase "&lt;name&gt;
    ''' DESIGN.html", each into outputFilePath.
    ''' </summary>
    Public HtmlFileName As String
    ''' <summary>
    ''' Folder that reports and DXF files are written to; file names are appended by plain
    ''' concatenation, so the path must end with the directory separator.
    ''' </summary>
    Public outputFilePath As String
    ''' <summary>
    ''' Base name of the drawing; ".dxf" is appended and the file goes into outputFilePath.
    ''' </summary>
    Public DxfFileName As String
    ''' <summary>
    ''' Staircase outcome flag; the worked stair sets it True before the design and still reads True
    ''' after it.
    ''' </summary>
    Public Result As Boolean
    Public MemberID As Integer

    'unit systems
    Public inSys As UnitSystem
    ''' <summary>
    ''' Input and output unit systems, passed together to conversions such as ConvertWeight.
    ''' </summary>
    Public outSys As UnitSystem

    'section and member geometry
    Public b As Length
    ''' <summary>
    ''' Overall beam depth; the effective depth is Dg - dc - bDia / 2, e.g. 500 - 25 - 16 / 2 = 467
    ''' mm.
    ''' </summary>
    Public Dg As Length
    Public bf As Length
    Public Df As Length
    ''' <summary>
    ''' Column section sides; with dc as the column cover.
    ''' </summary>
    Public Dx As Length
    Public Dz As Length
    Public L As Length
    Public dc As Length
    Public limitL As Length
    Public spanLEFT As Length
    Public spanRIGHT As Length
    Public BeamTy As RCDesign.BeamType
    Public BeamSections As Integer
    Public NrOfFloors As Integer
    Public IsExtJoint As Boolean
    Public IsItSlab As Boolean
    Public IsIt2Way As Boolean
    Public IsTEEEffect As Boolean

    'materials and safety factors
    Public fck As Stress
    Public fc As Stress
    Public fy As Stress
    Public fys As Stress
    Public Ec As Stress
    Public Es As Stress
    Public gc As Double
    Public gs As Double
    Public gl As Double
    Public wc As Weight
    Public ws As Weight
    Public elong As Percentage
    Public CreepCoeft As Double
    Public FoYmin As Double
    Public IsDeformedSteel As Boolean
    Public IsDuctileDesign As Boolean

    'reinforcement limits and results
    Public bDia As Length
    Public s_bar As Length
    Public Sv As Length
    Public minSv As Length
    Public minSp As Length
    Public maxSp As Length
    Public WcrLimit As Length
    Public ptt As Percentage
    Public ptc As Percentage
    Public ptMin As Percentage
    Public ptMax As Percentage
    Public AsMin As Area
    Public Ast As Area
    Public Legs As Integer
    Public IsBarBentUp As Boolean
    Public SteelTies As Object(,)
    Public ReBars As Object
    Public RebarCoords As Object
    Public ConfiningHoops As String

    'tables
    Public SevereBeamForces As MyTables.BeamsDataTable
    Public SevereColumnForces As MyTables.ColumnsDataTable
    Public BeamDeflection As MyTables.BeamDeflectionDataTable
    Public CodeRefs As MyTables.CodeRefsDataTable
    Public UsableBarDias As MyTables.UsableBarDiasDataTable
    ''' <summary>
    ''' Filled by the beam design, one row per section, with the required area AstR, the provided
    ''' area AstP and a bar string such as "5-16&amp;Phi;".
    ''' </summary>
    Public tblSteelMain As MyTables.tblSteelMainDataTable
    ''' <summary>
    ''' Filled with one row per section: tie spacing, legs and a remark of "Design", "Min" or
    ''' "FAIL".
    ''' </summary>
    Public tSteelTies As MyTables.tSteelTiesDataTable
    Public FlightGeometry As MyTables.FlightGeometryDataTable
    Public StepsGeometry As MyTables.StepsGeometryDataTable
    Public SCaseMainBars As MyTables.SCaseMainBarsDataTable
    Public SCaseDistBars As MyTables.SCaseDistBarsDataTable
    ''' <summary>
    ''' The only table created with the object; every other table stays Nothing until the caller
    ''' assigns it.
    ''' </summary>
    Public CoordsMain As New MyTables.CoordsMainDataTable

    'staircase
    Public StartLandingLength As Length
    Public EndLandingLength As Length
    Public StartSupportBeamWidth As Length
    Public EndSupportBeamWidth As Length
    Public WaistWidth As Length
    Public WaistThickness As Length
    Public LF As Length
    Public LT As Length
    Public nrOfSteps As Integer
    Public LiveLoad As Stress
    Public FinishLoad As Stress
    Public isLandingAtStart As Boolean
    Public mBarDia As Length
    ''' <summary>
    ''' Main bar spacing in mm; the staircase design writes its chosen spacing back here, and the
    ''' DXF places main bars at 1.2 m / (spacing / 1000).
    ''' </summary>
    Public mBarSpacing As Length
    Public dBarDia As Length
    Public dBarSpacing As Length
    ''' <summary>
    ''' Three coordinates each (indices 0 to 2), allocated with the object; the worked stair runs
    ''' from (0, 0, 0) to (0, 3, 1.5).
    ''' </summary>
    Public StartPoint(2) As Double
    Public EndPoint(2) As Double
    ''' <summary>
    ''' Narrations of the main bar rows to draw, each as one DXF polyline.
    ''' </summary>
    Public ObjectNames() As String

    'DXF solids
    Public DrgObj As RCDesign.DrgObject
    ''' <summary>
    ''' Filled by the DXF writer; its first dimension counts the 3DFACE entities, 6 for a box.
    ''' </summary>
    Public Faces As Object(,)
    Public BasePoint() As Double
    Public Centre() As Double
    Public Length As Double
    Public Width As Double
    Public Height As Double
    Public Radius As Double
    Public Elevation As Double
    Public Isolines As Integer
    Public StartAngle As Double
    Public EndAngle As Double
    Public TorusRadius As Double
    Public TubeRadius As Double
    ''' <summary>
    ''' Block names for the DXF inserts: one for a box, three (main bars, distribution bars, solid)
    ''' for a stair.
    ''' </summary>
    Public BlockName() As String
    Public LayerName As String
    Public Color As Integer
    Public RotationAngle As Double
    ''' <summary>
    ''' First index 0 to 2 for x, y and z; an array sized (2, 0) holds one point and yields one
    ''' INSERT.
    ''' </summary>
    Public InsertionPoints As Double(,)

End Class
