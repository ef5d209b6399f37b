''' <summary>
''' Carries Moment, Shear, Chinage and a LoadorForce.LoadingPattern value, and orders instances by
''' Chinage alone, so List.Sort puts them in ascending Chinage.
''' </summary>
Public Class Shears
    Implements IComparable(Of Shears)
    Public Property Moment() As Double

    Public Property Shear() As Double

    Public Property Chinage() As Double
        Get
            Return _Chinage
        End Get
        Set(ByVal value As Double)
            _Chinage = value
        End Set
    End Property
    Private _Chinage As Double
    Private _Pattern As LoadorForce.LoadingPattern
    Public Property Pattern() As LoadorForce.LoadingPattern
        Get
            Return _Pattern
        End Get
        Set(ByVal value As LoadorForce.LoadingPattern)
            _Pattern = value
        End Set
    End Property
    ''' <summary>
    ''' Only an exact Chinage match counts, whatever the Moment, Shear or Pattern, which agrees with
    ''' CompareTo returning 0.
    ''' </summary>
    Public Function Equals(ByVal other As Shears) As Boolean

        If _Chinage = other._Chinage Then
            Return True
        End If

        Return False
    End Function
    Public Function CompareTo(ByVal other As Shears) As Integer Implements IComparable(Of Shears).CompareTo

        Return Chinage.CompareTo(other.Chinage)

    End Function

End Class
