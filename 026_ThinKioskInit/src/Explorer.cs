/*
 * Ensures a Windows Explorer shell is running in the current session and returns its process,
 * reusing one already found there. Before a new launch it notifies the service, turns off 64-bit
 * file system redirection so the Windows-folder path reaches the native executable, and in finally
 * restores redirection and reports the kiosk UI as starting, even if the launch threw.
 */
using Shared.Comms;
using System.Diagnostics;
using ThinKiosk.Common;
using PrileRex.Core.Logging;
using PrileRex.Core.Utils;

namespace ThinKiosk.Init
{
    internal static class Explorer
    {
        public static Process StartWindowsExplorer()
        {
            Logger.CLogger.Log("Starting Windows Explorer shell", "StartWindowsExplorer");
            const string explorer = "explorer";
            const string explorerExe = explorer + ".exe";
            int sessionId = Process.GetCurrentProcess().SessionId;

            foreach (Process process in Process.GetProcesses())
            {
                // ProcessName has no ".exe", so it is compared case-insensitively with the bare
                // name.
                if (process.SessionId == sessionId && process.ProcessName.ToLowerInvariant() == explorer)
                {
                    Logger.CLogger.Log("Windows Explorer already running", "StartWindowsExplorer");
                    return process;
                }
            }

            AppInit.ServiceComms.ClientSend2(new IPCData { Command = IPCCommand.TKInitExplorerRunning });

            var x64DisableInfo = FileFolderHandler.DisableX64Redirection();
            bool x64Disabled = x64DisableInfo.Item1;
            nint ptr = x64DisableInfo.Item2;

            try
            {
                Process process = new Process { StartInfo = new ProcessStartInfo { FileName=System.Environment.GetFolderPath(System.Environment.SpecialFolder.Windows) + "\\" + explorerExe } };
                process.Start();
                return process;
            }
            finally
            {
                // Redirection is restored only if it was actually disabled; ptr carries the state
                // needed to revert it.
                if (x64Disabled)
                    FileFolderHandler.RevertX64Redirection(ptr);
                AppInit.ServiceComms.ClientSend2(new IPCData { Command = IPCCommand.TKInitPersonalityStartingUI, i1 = (int)PersonalityStartingUI.kiosk });
            }
        }
    }
}
