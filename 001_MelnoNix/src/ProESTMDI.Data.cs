using System.IO;

namespace MelnoNix
{
    /// <summary>
    /// Where the open project is saved (the drawing code puts its schedules beside it) and the
    /// bar marks collected while bars are drawn.
    /// </summary>
    public partial class ProESTMDI
    {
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
