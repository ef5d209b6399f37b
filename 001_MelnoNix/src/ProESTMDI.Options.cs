using System.IO;
using System.Windows.Forms;

namespace MelnoNix
{
    /// <summary>
    /// The main window's data: the program's options (PERDefaults.dat beside the program), the
    /// estimate defaults and the open building, set up before anything reads them.
    /// </summary>
    public partial class ProESTMDI
    {
        /// <summary>
        /// Folder of the program, ending with a path separator.
        /// </summary>
        public static string strApplicationPath = Application.StartupPath + "\\";

        public DBOptions dsReBarOptions;
        public ProESTPlus.PEDefaults dsDefaults;
        public BuildingDBase dsbuildingDBase;

        /// <summary>
        /// Saves the options, every table, to the file as the XML of DBOptions.
        /// </summary>
        public static void PERSerialize(string fileName, DBOptions options)
        {
            options.WriteXml(fileName);
        }

        /// <summary>
        /// Reads options saved by PERSerialize.
        /// </summary>
        public static DBOptions PERDeserialize(string fileName)
        {
            DBOptions options = new DBOptions();
            options.ReadXml(fileName);
            options.AcceptChanges();
            return options;
        }

        /// <summary>
        /// Loads PERDefaults.dat into dsReBarOptions, or builds and saves the defaults when the
        /// file is absent; gives dsDefaults its Options row (the column defaults) and starts an
        /// empty building.
        /// </summary>
        internal void LoadOptions()
        {
            string file = strApplicationPath + "PERDefaults.dat";
            dsReBarOptions = File.Exists(file) ? PERDeserialize(file) : WriteReBarDefaultsFile();
            dsDefaults = new ProESTPlus.PEDefaults();
            dsDefaults.Options.AddOptionsRow(dsDefaults.Options.NewOptionsRow());
            dsDefaults.AcceptChanges();
            dsbuildingDBase = new BuildingDBase();
        }
    }
}
