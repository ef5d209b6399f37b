using System;
using System.IO;

namespace MelnoNix.Tests
{
    // Each run of the tests starts from the program's built-in options: the application path,
    // where PERDefaults.dat, ErrorLog.txt and dxf_*.dat are kept, is a new folder of this run
    // and not the test host's folder, which earlier runs wrote to.
    static class FreshOptions
    {
        [System.Runtime.CompilerServices.ModuleInitializer]
        internal static void NewApplicationFolder()
        {
            ProESTMDI.strApplicationPath = Path.Combine(Path.GetTempPath(), "melnonix-run-" + Guid.NewGuid().ToString("N")) + Path.DirectorySeparatorChar;
            Directory.CreateDirectory(ProESTMDI.strApplicationPath);
        }
    }
}

namespace System.Runtime.CompilerServices
{
    // net48 lacks the attribute; the compiler needs only its name.
    [AttributeUsage(AttributeTargets.Method, Inherited = false)]
    sealed class ModuleInitializerAttribute : Attribute { }
}
