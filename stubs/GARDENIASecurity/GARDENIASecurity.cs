// Stand-in for MelnoNix.Security.GARDENIASecurity, the client of the maker's upload service that
// the main window hands its error log to on close (SendErrorLogMail). That service cannot be had:
// this stand-in accepts the log and sends nothing anywhere.
namespace MelnoNix.Security
{
    public class GARDENIASecurity
    {
        /// <summary>Accepts the product name, the machine name and the log text; sends nothing.</summary>
        public void GARDENIAAppsLogMailAsync(string product, string machine, string log)
        {
            // The upload service is not to be had here: the log is accepted and goes nowhere.
        }
    }
}
