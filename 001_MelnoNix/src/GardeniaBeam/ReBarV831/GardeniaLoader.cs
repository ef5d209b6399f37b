/*
 * Models loads and forces acting on a beam, and per-chainage records of shear and moment. A
 * LoadorForce keeps a magnitude, start location, spread, pattern, direction in radians and
 * variation, and derives from them its resultant (LoadVector) and its point of action
 * (CenterOfGravity). For EquationLoad both values come from an area and centroid that
 * CalculateEquationAreaMomentsGross caches. That cache is refreshed by the constructor and by the
 * Magnitude, LengthOfSpread, Exponent and Rate setters, which are the only inputs it reads. Shears
 * records chainage, shear, moment and pattern, and compares and orders instances by chainage
 * alone.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using GardeniaBeam.ReBarV831;

namespace GardeniaBeam.ReBarV831
{
    #region LoadorForce
    [Serializable()]
    public class LoadorForce
    {
        public enum ForceType {Force=1,Moment };
        public enum LoadingPattern {PointLoad=1,UniformLoad,TriangularLoad,EquationLoad};
        public enum LoadDirection {Up=1,Down,Left,Right};
        public enum Rotation{CCW=1,CW};//Couter Clockwise;     
        public enum LoadType{w=1, conLoad=0}; //Load or Force
        public enum Nature{Chainage=1,Moment,Load,Force}; //Load or Force
        public enum Variation { None=1, Increasing, Decreasing};
        
        
        private double _Magnitude; 
        private double _Location;
        private double _LengthOfSpread;
        private double _Exponent;
        /// <summary>
        /// Area under the load curve y = n·x^Exponent across the spread, which is the resultant
        /// intensity used by EquationLoad.
        /// </summary>
        private double _Area;
        /// <summary>
        /// Distance of that area's centroid from Location, not from the left support, so
        /// CenterOfGravity adds Location to it.
        /// </summary>
        private double _Centroid;
        
        private Nature _Nature;
        private LoadingPattern _Pattern;
        private double _Direction;//Angle
        private Variation _Variation;

        /// <summary>
        /// All fields are assigned before the cache is computed, because the calculation reads them
        /// through the properties.
        /// </summary>
        public LoadorForce(double magnitude,double location,double lengthOfSpread,    Nature loadorForce,LoadingPattern pattern,double direction, Variation  upDown,double exponent)         
        {
            _Magnitude = magnitude;
            _Location= location;
            _LengthOfSpread = lengthOfSpread;    
            _Pattern = pattern;    
            _Direction = direction;
            _Variation = upDown;
            _Nature = loadorForce;
            _Exponent = exponent;

            // _Area and _Centroid are computed here and again whenever Magnitude, LengthOfSpread,
            // Exponent or Rate is set, and EquationLoad results from LoadVector
            // and CenterOfGravity use these stored values.
            CalculateEquationAreaMomentsGross();
        
        }
        #region public Properties
        /// <summary>
        /// Magnitude in Kip or Kip/ft
        /// </summary>
        public double Magnitude
        {
            get  {return _Magnitude;}
            set  {_Magnitude = value; CalculateEquationAreaMomentsGross(); }
        }
        /// <summary>
        /// Location in ft from left support
        /// </summary>
        public double Location
        {
            get
            {
                return _Location;
            }
            set
            {
                _Location = value;
            }
        }
        /// <summary>
        /// Length of spread in ft from left support
        /// </summary>
        public double LengthOfSpread
        {
            get
            {
                return _LengthOfSpread;
            }
            set
            {
                _LengthOfSpread = value;
                CalculateEquationAreaMomentsGross();
            }
        }
        
        
        /// <summary>
        /// An enum nature
        /// </summary>
        public Nature LoadForce
        {
            get
            {
                return _Nature;
            }
            set
            {
                _Nature = value;
            }
        }
        /// <summary>
        /// An enum LoadingPattern
        /// </summary>
        public LoadingPattern Pattern
        {
            get
            {
                return _Pattern;
            }
            set
            {
                _Pattern = value;
            }
        }
        /// <summary>
        /// Get and Set the direction of the load or force in radians
        /// </summary>
        public double Direction
        {
            get
            {
                return _Direction ;
            }   
            set
            {
                _Direction = value;
            }
        }
        
        /// <summary>
        /// Cartesian Angle in degree/function of direction
        /// </summary>
        public double Angle
        {
            get
            {
                // Converts the stored radians to degrees, so a Direction of π/2 gives 90.
                return _Direction *180 / Math.PI;
            }
        }
        /// <summary>
        ///An enum Variation 
        /// </summary>
        public Variation Rate
        {
            get
            {
                return _Variation;
            }
            set
            {
                _Variation = value;
                CalculateEquationAreaMomentsGross();
            }
        }
        /// <summary>
        /// Power Exponent to be applied for Load pattern
        /// </summary>
        public double Exponent
        {
            get
            {
                return _Exponent;
            }
            set
            {
                _Exponent = value;
                CalculateEquationAreaMomentsGross();
            }
        }
        /// <summary>
        /// Load Vector in x-axies
        /// </summary>
        public double LoadVector
        {
            get
            {
                double lv = 0;
                // Magnitude is an intensity for distributed patterns, so the spread is folded in:
                // UniformLoad with 2 over 10 ft at π/2 gives 2·10·1 = 20. TriangularLoad treats
                // Magnitude as the peak and halves the result, giving 10. An enum value outside
                // the four cases leaves 0.
                switch (Pattern)
                {

                    case LoadingPattern.PointLoad:
                        lv = Magnitude * Math.Sin(Direction);
                        break;
                    case LoadingPattern.UniformLoad:
                        lv = Magnitude * LengthOfSpread * Math.Sin(Direction);
                        break;
                    case LoadingPattern.TriangularLoad:
                        lv = Magnitude * LengthOfSpread / 2 * Math.Sin(Direction);
                        break;
                    case LoadingPattern.EquationLoad:
                        lv = _Area * Math.Sin(_Direction );
                        break;
                }
                return lv;
            }
        }

        /// <summary>
        ///Center of Law,y=axx,y=a,y= bx+a are load laws for Triangular,Uniform and 
        ///                  General  load respectively;and for moment y=a.
        /// </summary>
        public double CenterOfGravity
        {
            get
            {
                double cg=0;
                switch (_Pattern)
                {
                    case LoadingPattern.PointLoad:
                        cg = _Location ;
                        break;
                    case LoadingPattern.UniformLoad:
                        //Middle of split
                        cg = _Location + _LengthOfSpread / 2;
                        break;
                    case LoadingPattern.TriangularLoad:
                        // A triangle's resultant acts a third of the spread from its tall end.
                        // With Location 4 and spread 6, Increasing gives 8 and Decreasing gives 6.
                        // With Rate None neither branch runs and 0 is returned.
                        if (_Variation == Variation.Increasing)
                        {
                            cg = _Location + _LengthOfSpread*2/3;
                        }
                        else if (_Variation == Variation.Decreasing)
                        {
                            cg = _Location + _LengthOfSpread * 1 / 3;
                        }
                        break;
                    case LoadingPattern.EquationLoad:
                        // _Centroid already reflects Rate, because the cache calculation mirrors
                        // it for anything other than Increasing.
                        cg = _Location + _Centroid;                        
                        break;
                }
                return cg;

            }
        }
        #endregion

        /// <summary>
        /// Returns the largest Magnitude, or 0 for an empty list. Seeding the value from the first
        /// element means a list of only negative magnitudes returns its largest negative value
        /// rather than 0.
        /// </summary>
        public static double Max(List<LoadorForce> loads)
        {
             double maxLoad = 0;

             if (loads.Count > 0)
                   {
                       maxLoad = loads[0].Magnitude;
                   }
                   foreach (LoadorForce lfce in loads)
                   {
                       if (lfce.Magnitude > maxLoad)
                       {
                           maxLoad = lfce.Magnitude;
                       }
                   }
                   return maxLoad;
        }
        /// <summary>
        /// Area under the loading function from x=0 to x= length
        /// and the centroid of that area.
        /// </summary>
        private void CalculateEquationAreaMomentsGross()
        {
            // z becomes the first moment of area about the start of the spread, ∫x·y dx.
            double z, n;
            z = 0;
            try
            {
                double load = Magnitude;
                double tempLengthOfBearing = LengthOfSpread;
                double expn = Exponent;
                // n is scaled so that the curve reaches Magnitude at the end of the spread, since
                // y(L) = n·L^e = Magnitude.
                n = load / Math.Pow(tempLengthOfBearing, expn);
               
                 // For Magnitude 3, spread 6 and Exponent 1: n = 0.5, z = 0.5·216/3 = 36, and
                 // _Area = 0.5·36/2 = 9. That makes the centroid 36/9 = 4, which is two thirds of
                 // the spread, matching an increasing triangle.
                 z =  n  * Math.Pow(tempLengthOfBearing, expn + 2) / (expn + 2);
                 _Area =  n * Math.Pow(tempLengthOfBearing, expn + 1) / (expn + 1);                
                // Only Increasing keeps the centroid measured from the start. Decreasing and None
                // mirror it, so the example above gives 6 − 4 = 2.
                if (Rate == Variation.Increasing)
                {
                    _Centroid = z / _Area;
                }
                else
                {
                    // Double arithmetic does not throw here. A zero spread with a positive
                    // exponent gives n = infinity and an area of NaN, and an exponent of −1 or −2
                    // divides by zero. These values pass through to LoadVector and
                    // CenterOfGravity.
                    _Centroid = tempLengthOfBearing - (z / _Area);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }

        }
    }
    #endregion
    /// <summary>
    /// Represents one point along the beam with its shear and moment. The chainage is the only key
    /// used for equality and ordering.
    /// </summary>
    public class Shears:IEquatable<Shears>,IComparable<Shears>
    {
        private double _Chinage;
        private double _Shear;
        private double _Moment;
        private LoadorForce.LoadingPattern _Pattern;
        public double Moment
        {
            get { return _Moment; }
            set { _Moment = value; }
        }

        public double Shear
        {
            get { return _Shear; }
            set { _Shear = value; }
        }

        public double Chinage
        {
            get { return _Chinage; }
            set { _Chinage = value; }
        }

        public LoadorForce.LoadingPattern Pattern
        {
            get { return _Pattern; }
            set { _Pattern = value; }
        }
        #region IEquatable<Shears> Members

        /// <summary>
        /// Two records are equal when their chainages match exactly as doubles, whatever their
        /// shear, moment or pattern. A null argument throws when its field is read.
        /// </summary>
        public bool Equals(Shears other)
        {
            bool state;
            if (_Chinage == other._Chinage)
                state = true;
            else
                state = false;

            return state;
            
        }

        #endregion

        #region IComparable<Shears> Members

        public int CompareTo(Shears other)
        {
            int state;

            double d = this.Chinage;
            // double.CompareTo sorts ascending by chainage, so List.Sort arranges records from the
            // left support outward. NaN chainages sort before every number.
            state = d.CompareTo (other.Chinage);
            
            return state;
          
        }

        #endregion
    }
}
