/*
 * Two process utilities. The first force-ends a process by running taskkill against its PID and
 * waiting for it to finish. The second queries WMI's Win32_Process for a PID and reads the owning
 * user, domain and SID through the GetOwner and GetOwnerSid methods.
 */
namespace PrileRex.Core.Utils
{
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Management;
    using Products;

    /// <summary>
    /// Static class to force kill a process.
    /// </summary>
    public static class ProcessHelper
    {
        /// <summary>
        /// Force kill a process a PID
        /// </summary>
        /// <param name="Pid">Process ID</param>
        public static void ForceKill(int Pid)
        {
            using (var proc = new Process())
            {
                proc.StartInfo.FileName = "taskkill";
                proc.StartInfo.Arguments = $"/f /PID {Pid}";
                proc.StartInfo.CreateNoWindow = true;
                proc.StartInfo.UseShellExecute = false;
                proc.Start();
                proc.WaitForExit();
                // A nonzero exit code is raised as a Win32Exception carrying that number, which is
                // taskkill's exit code rather than a Windows error code.
                if (proc.ExitCode != 0)
                    throw new Win32Exception(proc.ExitCode);
            }
        }
        /// <summary>
        /// Returns the owner SID and sets User and Domain through the out parameters. All three are
        /// empty strings when no process matches or any WMI call throws. Only the first match is
        /// read, and the query runs twice: once for the count and once for the loop.
        /// </summary>
        public static string GetProcessInfoByPID(int PID, out string User, out string Domain)
        {
            User = string.Empty;
            Domain = string.Empty;
            string Sid = string.Empty;

            try
            {
                ManagementObjectSearcher processSearcher = new ManagementObjectSearcher(new ObjectQuery("Select * from Win32_Process Where ProcessID = '" + PID.ToString() + "'"));

                if (processSearcher.Get().Count == 0)
                    return Sid;

                foreach (ManagementObject obj in processSearcher.Get())
                {
                    string[] ownerInfo = new string[2];
                    // InvokeMethod fills the array in place with the user, then the domain; null
                    // entries are turned into empty strings below.
                    obj.InvokeMethod("GetOwner", ownerInfo);
                    string sProcessName = (string)obj["Name"];
                    User = ownerInfo[0];
                    if (User == null)
                        User = string.Empty;
                    Domain = ownerInfo[1];
                    if (Domain == null)
                        Domain = string.Empty;
                    string[] Sids = new string[1];
                    obj.InvokeMethod("GetOwnerSid", Sids);
                    Sid = Sids[0];
                    return Sid;
                }
            }
            catch
            {
                return Sid;
            }
            return Sid;
        }
    }
}
