using System;
using System.IO;

namespace MelnoNix.Tests
{
    // What each run of the tests starts from.
    static class RunStart
    {
        [System.Runtime.CompilerServices.ModuleInitializer]
        internal static void Begin()
        {
            // The program's built-in options: the application path, where PERDefaults.dat,
            // ErrorLog.txt and the recent projects are kept, is a new folder of this run and not
            // the test host's folder, which earlier runs wrote to. It ends in a backslash as the
            // program's own does (the option dialogs' saves cut it there).
            ProESTMDI.strApplicationPath = Path.Combine(Path.GetTempPath(), "melnonix-run-" + Guid.NewGuid().ToString("N")) + "\\";
            Directory.CreateDirectory(ProESTMDI.strApplicationPath);
            // xunit runs the tests on more than one thread, and a window's synchronization context
            // posts to the thread that first made a window: a background worker (AutoCAD's load
            // after opening a project) started on another test's thread never completed, and
            // LoadAutoCAD waited for it for ever. Without it the workers complete on the pool.
            System.Windows.Forms.WindowsFormsSynchronizationContext.AutoInstall = false;
            // A message box or prompt that no test answers would wait for ever under Xvfb (a
            // worker's box, or one of an earlier test's project that comes late): it fails instead.
            PEWizard.Show = (text, caption, buttons, icon) => throw new InvalidOperationException("A message box nobody answers: " + text);
            InputBox.Ask = (prompt, title, answer) => throw new InvalidOperationException("A prompt nobody answers: " + prompt);
        }
    }
}

namespace System.Runtime.CompilerServices
{
    // net48 lacks the attribute; the compiler needs only its name.
    [AttributeUsage(AttributeTargets.Method, Inherited = false)]
    sealed class ModuleInitializerAttribute : Attribute { }
}
