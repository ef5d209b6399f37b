Imports System.Math
Imports System.Runtime.CompilerServices

Imports AEC.UnitSystems

Partial Public Class RCDesign
#Region "Enumerations"
    ''' <summary>
    ''' type of soil
    ''' </summary>    
    Public Enum SoilType
        ''' <summary>
        ''' Members without an explicit value continue from the previous one, so Medium is 2 and
        ''' Soft 3.
        ''' </summary>
        HardOrRock = 1
        Medium
        Soft
    End Enum

    ''' <summary>
    ''' type of beam/column
    ''' </summary>
    Public Enum BeamType
        'beam simply supported
        SimplySupported
        'beam continuous on one end
        ContinuousOneEnd
        'beam continuous on both ends
        ContinuousBothEnds
        ''' <summary>
        ''' No explicit values, so numbering starts at 0: SimplySupported is 0 and Cantilever 3.
        ''' </summary>
        Cantilever
    End Enum

    ''' <summary>
    ''' type of beam/column
    ''' </summary>
    Public Enum ColumnType
        Braced = 1
        Unbraced
        eCantilever
    End Enum


    Public Enum Direction
        Up = 1
        Down
        Left
        Right
        Front
        Back
    End Enum

    Public Enum RebarFace
        ''' <summary>
        ''' Starts at 0, unlike most enums here, which start at 1.
        ''' </summary>
        FourFaces = 0
        OppsiteShortFaces
        OppositeLongFaces
    End Enum

    Public Enum ColumnShape
        Rectangle = 1
        circular
    End Enum
    Public Enum textPosition
        posLeft
        posCentre
        posRight

    End Enum

#End Region

#Region "Variables"
    ''' <summary>
    ''' Same values as LoadorForce.Variation, so an integer cast between the two keeps the meaning.
    ''' </summary>
    Public Enum Rate
        None = 1
        Increasing = 2
        Decreasing = 3
    End Enum

    Public Enum loadType
        W = 1
        conLoad = 0
    End Enum

    ''' <summary>
    ''' Numbered like LoadorForce.LoadingPattern, so a cast between them keeps the pattern.
    ''' </summary>
    Public Enum LoadingPattern
        PointLoad = 1
        UniformLoad = 2
        TriangularLoad = 3
        EquationLoad = 4
    End Enum

    ''' <summary>
    ''' Values match LoadorForce.Nature although the names carry an Is prefix.
    ''' </summary>
    Public Enum Nature
        IsChainage = 1
        IsMoment = 2
        IsLoad = 3
        IsForce = 4
    End Enum

    Public Enum Rotation
        CCW = 1
        cW = 2

    End Enum

    Public Enum DesignCode
        IS456 = 1
        BS8110 = 2
        ACI = 3

    End Enum

    ''' <summary>
    ''' Drawing objects
    ''' </summary>
    Public Enum DrgObject
        Line3D = 1
        Box
        Cylinder
        Wedge
        Torus
        Face
        Polyline
        StairCase

    End Enum
    ''' <summary>
    ''' entity types
    ''' </summary>
    Public Enum Entity
        'Is a point entity type
        Point = 1
        'Is a line entity type
        Line
        'Is a polyline entity type
        Polyline
        'Is a 3D face entity type
        TDFace
        'Is a spline entity type
        Spline
        'Is a 3D polyline type
        TDPoly
        SlabWithOpening
        Footing
        'the 3D faces of a solid
        Faces = TDFace
        'the bars, as 3D polylines
        Bars = TDPoly
    End Enum

    ''' <summary>
    ''' Assigning this structure copies its fields, but stDims is an array, so copies share the same
    ''' dimension values.
    ''' </summary>
    Public Structure Stirrup
        ''' <summary>
        ''' number of legs of stirrup
        ''' </summary>
        Public stLegs As Integer
        ''' <summary>
        ''' diametre of bar
        ''' </summary>
        Public stDia As Length
        ''' <summary>
        ''' type of hook at top
        ''' </summary>
        Public stHookType As String
        ''' <summary>
        ''' 1 of the 4 requisites for anchorage
        ''' </summary>
        Public stAnchorage As Integer
        ''' <summary>
        ''' minimum length of stirrup that should project into the RC
        ''' member. This is a minimum length or anchoragle length requirement
        ''' for all kinds of bars
        ''' </summary>
        Public stAnchMinLength As Length
        Public stDims() As Double

    End Structure

    ''' <summary>
    ''' type of joint beam/column
    ''' </summary>
    Public Enum Joint
        'end 1 of beam
        A
        'end 2 of beam
        B
    End Enum

    ''' <summary>
    ''' force type load/moment
    ''' </summary>
    Public Enum ForceType
        'linear force load
        Force = 1
        'moment load
        Moment
    End Enum
#End Region

End Class
