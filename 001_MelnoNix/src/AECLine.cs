/*
 * Holds a line segment between two coordinate arrays plus a settable thickness. Length, midpoint
 * and angles are computed on each read by MathFunctions calls on the two endpoints. Ordering,
 * through both CompareTo and the static LengthComparison delegate, uses the sum of the start
 * point's first two coordinates. Equality compares all three coordinates of both ends after
 * rounding them to four decimals.
 */
using System;

using TerrainLib;

public class AECLine : IComparable<AECLine>, IEquatable<AECLine>
{
    private double[] _startPoint;
    private double[] _endPoint;
    private double _Thickness;

    /// <summary>
    /// Keeps references to the given arrays, so later changes to the caller's arrays move this
    /// line; Thickness stays zero until set.
    /// </summary>
    public AECLine (double[] startPoint, double[] endPoint)
    {
        _startPoint = startPoint;
        _endPoint = endPoint;
    }

    #region Public Properties
    public double Thickness
    {
        get { return _Thickness; }
        set { _Thickness = value; }
    }
    public double[] StartPoint
    {
        get { return _startPoint; }
        set { _startPoint = value; }
    }
    public double[] EndPoint
    {
        get { return _endPoint; }
        set { _endPoint = value; }
    }
    public double Length
    {
        get
        {
            return MathFunctions.GetDistTwoPts2D(StartPoint, EndPoint);
        }
    }
    public double[] MidPoint
    {
        get
        {
            return MathFunctions.GetMidPoint2D(StartPoint, EndPoint);
        }
    }
    public double AngleinRadians
    {
        get
        {
            return MathFunctions.GetAngleinRadiansOfLine2D(StartPoint, EndPoint);
        }
    }
    public double AngleinDegrees
    {
        get
        {
            return MathFunctions.GetAngleinDegreesOfLine2D(StartPoint, EndPoint);
        }
    }

    /// <summary>
    /// Only the start point counts; a start of (2, 3) gives 5 whatever the end point is.
    /// </summary>
    private double XY
    {
        get
        {
            // allows comparison by length along X and Y axis equally 
            return StartPoint[0] + StartPoint[1];
        }
    }

    #endregion

    #region Static Comparers
    /// <summary>
    /// Orders by the same XY key as CompareTo, not by Length; starts (1, 4) and (3, 2) both give 5
    /// and compare as equal.
    /// </summary>
    public static Comparison<AECLine> LengthComparison =
   delegate(AECLine L1, AECLine L2)
   {
       return L1.XY.CompareTo(L2.XY);
   };
    #endregion

    #region IComparable<T> Members
    public int CompareTo(AECLine other)
    {
        return this.XY.CompareTo(other.XY);
    }
    #endregion

    #region IEquatable<T> Members
    /// <summary>
    /// Reads element 2 of every point, so each array needs at least three entries; 1.00001 and
    /// 1.00004 both round to 1.0 and match.
    /// </summary>
    public bool Equals(AECLine other)
    {
        if (Math.Round(this.StartPoint[0], 4) == Math.Round(other.StartPoint[0], 4) &&
            Math.Round(this.EndPoint[0], 4) == Math.Round(other.EndPoint[0], 4) &&
            Math.Round(this.StartPoint[1], 4) == Math.Round(other.StartPoint[1], 4) &&
            Math.Round(this.EndPoint[1], 4) == Math.Round(other.EndPoint[1], 4) &&
            Math.Round(this.StartPoint[2], 4) == Math.Round(other.StartPoint[2], 4) &&
            Math.Round(this.EndPoint[2], 4) == Math.Round(other.EndPoint[2], 4)
            )
           return true;
        else
            return false;
    }
    #endregion
}
