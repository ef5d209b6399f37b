Option Strict Off
Option Explicit On
Imports System.Math
Imports AEC.UnitSystems.Length

Partial Public Class RCDesign

    ''' <summary>
    ''' type of support for beam
    ''' </summary>

    Public Enum Support
        'free
        Free = 0
        'simple
        Simple
        'simple
        Pinned
        'partially
        Partiall
        'fixed
        Fixed
    End Enum

End Class
