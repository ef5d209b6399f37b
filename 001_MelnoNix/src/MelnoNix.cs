/*
 * Holds two plain data types: a report with a text id and a description, and a 3D line segment.
 * The segment keeps its start and end coordinates rounded to three decimals, both when it is built
 * and whenever a property is set. It works out its length from those stored values.
 */
using System;
 
namespace MelnoNix
{
    public class AEC_Report
    {
        public string Desc
        {
            get { return _Desc; }
            set { _Desc = value; }
        }

        public string AbsId
        {
            get { return _AbsId; }
            set { _AbsId = value; }

        }
        /// <summary>
        /// These fields are public, so callers can write them directly without going through the
        /// properties; the constructor stores its arguments as given.
        /// </summary>
        public string _AbsId = "";
        public string _Desc = "";

        public AEC_Report(string StrId, string StrDesc)
        {
            _AbsId = StrId;
            _Desc = StrDesc;
        }
 
 
    }


    public class peLine
    {
 

        private double _sx;
        private double _sy;
        private double _sz;

        private double _ex;
        private double _ey;
        private double _ez;
        

        /// <summary>
        /// Rounding here and in every setter keeps each stored coordinate at three decimals, for
        /// example 1.23456 becomes 1.235.
        /// </summary>
        public peLine(double spX, double spY, double spZ, double epX, double epY , double epZ )
	    {
                _sx = Math.Round(spX,3);
                _sy = Math.Round(spY,3);
                _sz = Math.Round(spZ,3);

                _ex = Math.Round(epX,3);
                _ey = Math.Round(epY,3);
                _ez = Math.Round(epZ,3);
	    }


        public double spX
         {
                 get {  return _sx ;}
                 set {  _sx = Math.Round(value , 3) ;}
         }
        public double spY
        {
                get { return _sy ;}
                set { _sy = Math.Round(value , 3) ;}
        }
        public double spZ
        {
                get { return _sz ;}
                set { _sz = Math.Round(value , 3) ;}
         }
         
         public double epX
         {
             get { return _ex ; }
             set { _ex = Math.Round(value , 3) ;}
         }
         public double epY
         {
             get { return _ey ; }
             set { _ey = Math.Round(value , 3) ;}
         }
         public double epZ
         {
             get { return _ez ; }
             set { _ez = Math.Round(value , 3) ;}
         }
 

        /// <summary>
        /// Computes the straight-line distance from the rounded endpoints, then rounds it to three
        /// decimals; for example, (0,0,0) to (3,4,0) gives 5.
        /// </summary>
        public double Length
        {
                get { return   Math.Round( Math.Sqrt(Math.Pow(_ex - _sx, 2) + Math.Pow(_ey - _sy, 2) + Math.Pow(_ez - _sz, 2)),3) ;}
         }


    
    }




}
