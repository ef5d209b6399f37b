''' <summary>
''' One load on a beam. The area and centroid of an equation load are computed in the
''' constructor and again whenever Magnitude, LengthOfSpread, Exponent or Rate is set.
''' </summary>
<Serializable()>
Public Class LoadorForce

    ''' <summary>
    ''' Stores every argument as given, then derives the equation-load area and centroid once,
    ''' whatever the pattern. loadorForce__1 becomes LoadForce and upDown becomes Rate.
    ''' </summary>
    Public Sub New(ByVal magnitude As Double, ByVal location As Double, ByVal lengthOfSpread As Double, ByVal loadorForce__1 As Nature, ByVal pattern As LoadingPattern, ByVal direction As Double, ByVal upDown As Variation, ByVal exponent As Double)

        _Magnitude = magnitude
        _Location = location
        _LengthOfSpread = lengthOfSpread
        _Pattern = pattern
        _Direction = direction
        _Variation = upDown
        _Nature = loadorForce__1
        _Exponent = exponent
        CalculateEquationAreaMomentsGross()

    End Sub

    Private _Magnitude As Double

    Public Property Magnitude() As Double
        Get
            Return _Magnitude
        End Get
        Set(ByVal value As Double)
            _Magnitude = value
            ' Area and centroid scale with Magnitude, so they are recomputed on every set. Setting
            ' several inputs one after another recomputes after each one.
            CalculateEquationAreaMomentsGross()
        End Set
    End Property
    Private _Location As Double
    Public Property Location() As Double
        Get
            Return _Location
        End Get
        Set(ByVal value As Double)
            ' There is no recompute here because the cached centroid is measured from the load's
            ' start, and CenterOfGravity adds Location only when it is read.
            _Location = value
        End Set
    End Property
    Private _LengthOfSpread As Double

    Public Property LengthOfSpread() As Double
        Get
            Return _LengthOfSpread
        End Get
        Set(ByVal value As Double)
            _LengthOfSpread = value
            CalculateEquationAreaMomentsGross()
        End Set
    End Property
    Private _Nature As Nature

    Public Property LoadForce() As Nature
        Get
            Return _Nature
        End Get
        Set(ByVal value As Nature)
            _Nature = value
        End Set
    End Property
    Private _Pattern As LoadingPattern

    Public Property Pattern() As LoadingPattern
        Get
            Return _Pattern
        End Get
        Set(ByVal value As LoadingPattern)
            _Pattern = value
        End Set
    End Property
    Private _Direction As Double

    Public Property Direction() As Double
        Get
            Return _Direction
        End Get
        Set(ByVal value As Double)
            _Direction = value
        End Set
    End Property
    ''' <summary>
    ''' Direction is held in radians and this converts it to degrees, so PI/2 gives 90.
    ''' </summary>
    Public ReadOnly Property Angle() As Double
        Get
            Return _Direction * 180 / System.Math.PI
        End Get
    End Property
    Private _Variation As Variation

    Public Property Rate() As Variation
        Get
            Return _Variation
        End Get
        Set(ByVal value As Variation)
            _Variation = value
            CalculateEquationAreaMomentsGross()
        End Set
    End Property
    Private _Exponent As Double

    Public Property Exponent() As Double
        Get
            Return _Exponent
        End Get
        Set(ByVal value As Double)
            _Exponent = value
            CalculateEquationAreaMomentsGross()
        End Set
    End Property

    ''' <summary>
    ''' Returns the resultant force times Sin(Direction), so Direction = PI/2 gives the full value
    ''' and 0 gives zero. Magnitude acts as a force for a point load and as an intensity otherwise:
    ''' a uniform load of 5 over 4 gives 20, and a triangular one gives 10. An equation load uses
    ''' the cached area, and any other pattern value returns 0.
    ''' </summary>
    Public ReadOnly Property LoadVector() As Double
        Get
            Dim forceinDirection As Double = 0

            Select Case Pattern

                Case Is = LoadingPattern.PointLoad
                    forceinDirection = Magnitude * Math.Sin(Direction)
                Case Is = LoadingPattern.UniformLoad
                    forceinDirection = Magnitude * LengthOfSpread * Math.Sin(Direction)
                Case Is = LoadingPattern.TriangularLoad
                    forceinDirection = Magnitude * LengthOfSpread / 2 * Math.Sin(Direction)
                Case Is = LoadingPattern.EquationLoad
                    forceinDirection = _Area * Math.Sin(_Direction)
            End Select

            Return forceinDirection

        End Get

    End Property
    ''' <summary>
    ''' Gives the load start plus the centroid offset. A triangular load starting at 2 and spread
    ''' over 6 lies at 6 when Increasing and at 4 when Decreasing. With Variation.None neither
    ''' branch runs and 0 is returned.
    ''' </summary>
    Public ReadOnly Property CenterOfGravity() As Double
        Get
            Dim locationCentroid As Double = 0

            Select Case _Pattern
                Case Is = LoadingPattern.PointLoad
                    locationCentroid = _Location
                Case Is = LoadingPattern.UniformLoad
                    locationCentroid = _Location + _LengthOfSpread / 2
                Case Is = LoadingPattern.TriangularLoad
                    If _Variation = Variation.Increasing Then
                        locationCentroid = _Location + _LengthOfSpread * 2 / 3
                    ElseIf _Variation = Variation.Decreasing Then
                        locationCentroid = _Location + _LengthOfSpread * 1 / 3
                    Else
                    End If
                Case Is = LoadingPattern.EquationLoad
                    locationCentroid = _Location + _Centroid
            End Select

            Return locationCentroid
        End Get
    End Property

    ''' <summary>
    ''' Seeded with the first item, so a list of only negative magnitudes yields its largest value
    ''' rather than 0. An empty list yields 0.
    ''' </summary>
    Public Shared Function MaxProp(ByVal loads As List(Of LoadorForce)) As Double

        Dim _maximum As Double = 0

        If loads.Count > 0 Then
            _maximum = loads(0).Magnitude
        End If

        For Each item As LoadorForce In loads
            If item.Magnitude > _maximum Then
                _maximum = item.Magnitude
            End If
        Next
        Return _maximum
    End Function

    ''' <summary>
    ''' Resultant of the equation load, kept current by CalculateEquationAreaMomentsGross.
    ''' </summary>
    Private _Area As Double

    ''' <summary>
    ''' Offset from the load start, not from Location.
    ''' </summary>
    Private _Centroid As Double

    ''' <summary>
    ''' Treats the load as intensity C·x^N over the spread, peaking at Magnitude at x = L, and
    ''' integrates in closed form: Area = Q·L/(N+1), first moment = Q·L²/(N+2), centroid =
    ''' L·(N+1)/(N+2). For Q = 10, L = 3, N = 2 this gives C = 10/9, Area = 10, Moment = 22.5 and a
    ''' centroid of 2.25, or 0.75 when mirrored.
    ''' </summary>
    Private Sub CalculateEquationAreaMomentsGross()
        Try
            Dim Q As Double = Magnitude

            Dim L As Double = LengthOfSpread
            Dim N As Double = Exponent
            ' C is chosen so that C·L^N equals Q. Exponent -1 or -2 makes a denominator zero, and
            ' LengthOfSpread = 0 ends in a NaN centroid rather than an exception.
            Dim C As Double = Q / L ^ N
            Dim MaxIntensity As Double = C * L ^ N

            _Area = C * L ^ (N + 1) / (N + 1)
            Dim Moment As Double = C * L ^ (N + 2) / (N + 2)
            ' Only Increasing keeps the peak at the far end. Decreasing and None both mirror the
            ' centroid about the middle of the spread.
            If Rate = Variation.Increasing Then
                _Centroid = Moment / _Area
            Else
                _Centroid = LengthOfSpread - Moment / _Area
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Enum ForceType
        Force = 1
        Moment = 2
    End Enum

    Public Enum Variation
        None = 1
        Increasing = 2
        Decreasing = 3
    End Enum

    Public Enum LoadType
        w = 1
        conLoad = 0
    End Enum

    Public Enum LoadDirection
        Up = 1
        Down = 2
        Left = 3
        Right = 4

    End Enum

    Public Enum Nature
        Chainage = 1
        Moment = 2
        Load = 3
        Force = 4
    End Enum

    Public Enum Rotation
        CCW = 1
        CW = 2
    End Enum

    Public Enum LoadingPattern
        PointLoad = 1
        UniformLoad = 2
        TriangularLoad = 3
        EquationLoad = 4
    End Enum
End Class
