/*
 * Takes a process name as the first command-line argument, strips ".exe" from it, and starts a
 * one-second timer whose Elapsed event calls Timesup. It then blocks the main thread for about a
 * minute so the timer keeps firing before Main returns. The MyTimer property is the only place the
 * Elapsed handler is wired, so assigning a timer moves the single cached handler onto it.
 * Registry_Routines supplies a per-user working folder under roaming application data, from which
 * the clean-up method deletes .msg and .txt files, and can read or create a string value under a
 * registry key.
 */
using System;
using System.Linq;
using System.IO;
using System.Timers;
using System.IO.Compression;
using System.Runtime;
using System.ServiceProcess;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace SyncCleanup
{
    partial class MyMainProcess
    {
        private static int iTotalTime;
        private static string strProcessToKill;
        private static int iMaxTime;

        /// <summary>
        /// Runs before Main, so the timer already has its Elapsed handler attached when Main sets
        /// the interval and enables it.
        /// </summary>
        static MyMainProcess()
        {
            MyTimer = new Timer();
        }

        [STAThread]
        public static void Main()
        {
            // Check to see if a command line argument has been passed.
            if (My.MyProject.Application.CommandLineArgs.Count == 0)
            {
                //     End
                Environment.Exit(0);
            }

            iMaxTime = 25;

            // Replace removes every case-sensitive ".exe", so "app.exe" becomes "app" while
            // "APP.EXE" stays as it is.
            strProcessToKill = My.MyProject.Application.CommandLineArgs[0];
            strProcessToKill = strProcessToKill.Replace(".exe", "");
            MyTimer.Interval = 1000;

            // Elapsed is raised every 1000 ms on thread-pool threads, so Timesup runs alongside
            // the blocking pause below.
            MyTimer.Enabled = true;
            int argiMinutes = 1;
            // pause_time takes its argument by ref, so the minute count needs a variable.
            pause_time(ref argiMinutes);
        }

        public static void pause_time(ref int iMinutes)
        {
            // Pauses the program for a period of time.
            DateTime StartTime;
            // The deadline is fixed once, before the loop starts, from the current time plus
            // iMinutes.
            StartTime = DateAndTime.DateAdd(DateInterval.Minute, iMinutes, DateTime.Now);

            // The deadline is checked only once per minute, so the wait rounds up to whole
            // minutes. With iMinutes 1, the first check sees about 60 seconds left and sleeps 60
            // 000 ms, and the next check finds zero or less and returns.
            while (DateAndTime.DateDiff(DateInterval.Second, DateTime.Now, StartTime, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0) {
                // Pause the program
                System.Threading.Thread.Sleep(60000);
            }
        }

        private static void Clean_Up_Emails_That_Have_Been_Left_Behind()
        {
            object dataNumber = 1;
            // The folder path ends with a separator, and the method returns it without checking
            // that the folder exists, hence the Exists test.
            string workPath = Registry_Routines.Get_Application_Registry_Data(ref dataNumber);

            if (Directory.Exists(workPath)) {
                FileInfo[] files = new DirectoryInfo(workPath).GetFiles("*.msg");

                // UBound gives -1 for an empty array, which skips the loop. With three files it
                // deletes indices 2, 1 and then 0.
                int i = Information.UBound(files, 1);
                if (i >= 0) {
                    for (i = Information.UBound(files, 1); i >= 0; i += -1)
                    {
                        // Remove File from the Disk
                        File.Delete(files[i].FullName);
                    }
                }
            }

            dataNumber = 1;
            workPath = Registry_Routines.Get_Application_Registry_Data(ref dataNumber);

            if (Directory.Exists(workPath)) {
                FileInfo[] textFiles = new DirectoryInfo(workPath).GetFiles("*.txt");

                int j = Information.UBound(textFiles, 1);
                if (j >= 0) {
                    for (j = Information.UBound(textFiles, 1); j >= 0; j += -1)
                    {
                        File.Delete(textFiles[j].FullName);
                    }
                }
            }
        }

        private static ElapsedEventHandler _timesupHandler;

        private static Timer _MyTimer;
        private static Timer MyTimer
        {
            // On a static member, Synchronized locks the type, so two concurrent assignments
            // cannot interleave their detach and attach steps.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            set
            {
                if (_timesupHandler == null)
                {
                    // The delegate is created once and reused, so the -= below removes exactly the
                    // instance that += added.
                    _timesupHandler = new ElapsedEventHandler((source, e) => Timesup());
                }
                if (_MyTimer != null)
                {
                    // Detaching the handler from the outgoing timer stops it from still calling
                    // Timesup after it is replaced.
                    _MyTimer.Elapsed -= _timesupHandler;
                }

                _MyTimer = value;

                if (_MyTimer != null)
                {
                    _MyTimer.Elapsed += _timesupHandler;
                }
            }

            get
            {
                return _MyTimer;
            }

        }

    }

    class Registry_Routines
    {
        private const string PersonalCRM1 = "Software\\syveVel2014";
        private const string WorkDirectory = "Workdir";
        private const string Sync_Release_Number = "2014";

        public static object regQuery_A_Key(string strRegKeyPath, string strRegSubKey, Microsoft.Win32.RegistryKey UserKey)
        {
            object functionReturnValue = null;
            try {
                //Open subreg key from current user
                Microsoft.Win32.RegistryKey currentSubKey = UserKey.OpenSubKey(strRegKeyPath);
                // When the key path is missing, this tries to create it with an empty value under
                // strRegSubKey, and returns "" if creation fails.
                if (currentSubKey == null) {
                    try {
                        //If the RegistrySubKey doesn't exist.
                        UserKey = UserKey.CreateSubKey(strRegKeyPath);
                        //Create a reg key for future
                        UserKey.SetValue(strRegSubKey, "");
                    } catch (Exception) {
                        Information.Err().Clear();
                        functionReturnValue = "";
                        return functionReturnValue;
                    }
                }

                object regKeyValue = currentSubKey.GetValue(strRegSubKey);
                if ((regKeyValue == null)) {
                    functionReturnValue = "";
                    //Set to empty
                } else {
                    // Conversions.ToString turns non-string values, such as a DWORD, into text.
                    functionReturnValue = Conversions.ToString(regKeyValue);
                }
            } catch (Exception) {
                // Any failure in the lookup is reported as "" after clearing the VB Err object, so
                // callers cannot tell a missing value from a failed read.
                Information.Err().Clear();
                functionReturnValue = "";
            }
            return functionReturnValue;
        }

        /// <summary>
        /// With 1 this returns the roaming application data folder plus "\torvolio-Sync-2014\", with a
        /// trailing separator; any other value gives "".
        /// </summary>
        public static string Get_Application_Registry_Data(ref object Data_Number)
        {
            string functionReturnValue = "";

            // Returns the syveVel Path.
            if (Operators.ConditionalCompareObjectEqual(Data_Number, 1, false))
            {
                // Path.
                functionReturnValue = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\\torvolio-Sync-" + Sync_Release_Number + "\\";
            } else {
                // Nothing.
                functionReturnValue = "";
            }

            return functionReturnValue;
        }
    }
}
