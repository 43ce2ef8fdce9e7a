using Microsoft.VisualBasic.ApplicationServices;

namespace SyncCleanup.My
{
    /// <summary>
    /// The My.MyProject that Visual Basic makes for a project of its own; this C# project names it
    /// for its command line, so it is declared here.
    /// </summary>
    internal static class MyProject
    {
        internal static readonly ConsoleApplicationBase Application = new ConsoleApplicationBase();
    }
}
