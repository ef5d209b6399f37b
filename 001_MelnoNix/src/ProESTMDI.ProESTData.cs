/*
 * Holds a nested beam-record class for the MDI form, whose equality rests on its ID alone, and two
 * serializable wrappers that each carry one data object behind a settable Data property.
 */
using System;
using System.Windows.Forms;
using System.Drawing.Printing;
using System.Data.SqlClient;
using Autodesk.AutoCAD.Interop;
using System.Xml.Serialization;
using System.Net.Sockets;
using ColorIndex;
using TerrainLib;

namespace MelnoNix
{
	/// <summary>
	/// ProESTMDI.
	/// </summary>
	public partial class ProESTMDI : System.Windows.Forms.Form
	{  
		#region BeamRowEXT
		class BeamRowExt : IEquatable<BeamRowExt>
		{
			public int ID;
			public int NextBeam;
			public int PrevBeam;
			public int FirstBeam;
			public int LineID;
			public int SlabID;
			public double[] StartPoint;
			public double[] EndPoint;
            public double[] EtreamStPoint;
            public double[] EtreamEdPoint;
			public double Angle;
			public double StartSupportWidth;
			public double EndingSupportWidth;
			public double Breadth;
            public string BN;

			public bool Equals(BeamRowExt other)
			{
                // Only ID is compared, so two rows with the same ID but different points or widths
                // still match in generic lookups such as List<T>.Contains.
                return ID == other.ID ? true : false;
			}
		}
		#endregion
    }

    [Serializable]
    public class ProESTData
    {
        /// <summary>
        /// Starts as a new instance, so Data returns an object until the setter assigns a different
        /// one, which replaces the reference.
        /// </summary>
        private BuildingDBase dsDATA = new BuildingDBase();

        public BuildingDBase Data
        {
            get { return dsDATA; }
            set { dsDATA = value; }
        }
    }

    [Serializable]
    public class ProESTDefaults
    {
        private ProESTPlus.PEDefaults dsDATA = new ProESTPlus.PEDefaults();

        public ProESTPlus.PEDefaults Data
        {
            get { return dsDATA; }
            set { dsDATA = value; }
        }
    }
}
