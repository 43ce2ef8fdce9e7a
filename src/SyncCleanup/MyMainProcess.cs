using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;

namespace SyncCleanup
{
    partial class MyMainProcess
    {
        /// <summary>
        /// Runs on each tick of MyTimer, once a second. Once the seconds counted run past iMaxTime,
        /// the timer stops, the named process is ended if it still runs, and the e-mail files it
        /// left behind in the working folder are cleaned up.
        /// </summary>
        private static void Timesup()
        {
            iTotalTime += 1;
            if (iTotalTime <= iMaxTime) {
                return;
            }

            MyTimer.Enabled = false;
            foreach (Process process in Processes_Named(strProcessToKill)) {
                process.Kill();
            }
            Clean_Up_Emails_That_Have_Been_Left_Behind();
        }

        /// <summary>
        /// Mono gives every program it runs the process name "mono-sgen", so there a program is
        /// found by the "name.exe" that its command line runs, whichever separator its path has.
        /// </summary>
        private static IEnumerable<Process> Processes_Named(string name)
        {
            foreach (Process process in Process.GetProcesses()) {
                bool named = false;
                try {
                    named = process.ProcessName == name || Path.GetFileName((File.ReadAllText("/proc/" + process.Id + "/cmdline").Split('\0').FirstOrDefault(arg => arg.EndsWith(".exe")) ?? "").Replace('\\', '/')) == name + ".exe";
                } catch (Exception) {
                    // A program that ended meanwhile, or no /proc.
                }
                if (named) {
                    yield return process;
                }
            }
        }
    }
}
