using System;
using System.IO;

namespace MelnoNix
{
    /// <summary>
    /// The program's error log: ErrorLog.txt in the application folder, which
    /// ProESTMDI.SendErrorLogMail sends and deletes on close.
    /// </summary>
    public static class ErrorSystem
    {
        public static string LogPath
        {
            get { return ProESTMDI.strApplicationPath + "ErrorLog.txt"; }
        }

        /// <summary>
        /// Appends one line to the log; a log that cannot be written is left alone.
        /// </summary>
        public static void TraceService(string message)
        {
            try
            {
                File.AppendAllText(LogPath, message + Environment.NewLine);
            }
            catch (IOException) { }
            catch (UnauthorizedAccessException) { }
        }
    }
}
