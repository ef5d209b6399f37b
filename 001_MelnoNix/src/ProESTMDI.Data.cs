using System.IO;

namespace MelnoNix
{
    /// <summary>
    /// The main window's project data that the drawing code reads through ProESTMDI.ME: the
    /// building, the rebar options and the general defaults, where the project is saved, and the
    /// bar marks collected while bars are drawn.
    /// </summary>
    public partial class ProESTMDI
    {
        public BuildingDBase dsbuildingDBase = new BuildingDBase();
        public DBOptions dsReBarOptions = new DBOptions();
        public ProESTPlus.PEDefaults dsDefaults = new ProESTPlus.PEDefaults();
        public string SavePath = "";
        public string SaveFolderPath = "";
        public static ProESTPlus.ReportSchema.BarMarkDataTable dtMark = new ProESTPlus.ReportSchema.BarMarkDataTable();

        /// <summary>Makes sure the folder exists and gives its path back.</summary>
        public static string DirctoryChecking(string FolderPath)
        {
            Directory.CreateDirectory(FolderPath);
            return FolderPath;
        }
    }
}
