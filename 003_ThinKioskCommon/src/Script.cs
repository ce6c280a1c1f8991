using System;
using System.Diagnostics;
using System.IO;
using PrileRex.Core.Logging;
using ThinKiosk.Configuration.Profile;

namespace ThinKiosk.Common
{
    /// <summary>Runs a profile script (batch, VBScript or PowerShell) and waits up to its timeout.</summary>
    public static class Script
    {
        public static bool ExecuteScript(ScriptConfig script)
        {
            if (script == null || !script.Enabled || script.Data.Count == 0) return false;
            string file = Path.Combine(Path.GetTempPath(), "tkscript_" + Guid.NewGuid().ToString("N") + "." + script.Type.ToString().ToLowerInvariant());
            File.WriteAllLines(file, script.Data);
            ProcessStartInfo start;
            switch (script.Type)
            {
                case ScriptType.VBS: start = new ProcessStartInfo("cscript.exe", "//nologo \"" + file + "\""); break;
                case ScriptType.PS1: start = new ProcessStartInfo("powershell.exe", "-ExecutionPolicy Bypass -File \"" + file + "\""); break;
                default: start = new ProcessStartInfo("cmd.exe", "/c \"" + file + "\""); break;
            }
            start.UseShellExecute = false;
            start.CreateNoWindow = !script.Visible;
            try
            {
                using (var process = Process.Start(start))
                    return process.WaitForExit(script.Timeout > 0 ? script.Timeout * 1000 : int.MaxValue);
            }
            catch (Exception e)
            {
                Logger.CLogger.LogException("Script failed", e, LoggingSeverity.Error, "ExecuteScript");
                return false;
            }
            finally
            {
                try { File.Delete(file); } catch { }
            }
        }
    }
}
