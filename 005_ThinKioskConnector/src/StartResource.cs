using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using PrileRex.Connector2;
using static PrileRex.Core.Logging.Logger;

namespace ThinKiosk.Connector
{
	/// <summary>
	/// Writes a resource's launch data to a connection file in tempPath and starts the client for it.
	/// </summary>
	public static class StartResource
	{
		private static string WriteFile(string tempPath, string extension, IEnumerable<string> lines)
		{
			Directory.CreateDirectory(tempPath);
			string file = Path.Combine(tempPath, Guid.NewGuid() + extension);
			File.WriteAllLines(file, lines);
			return file;
		}

		private static bool Start(string fileName, string arguments, bool shellExecute = false)
		{
			try
			{
				Process.Start(new ProcessStartInfo(fileName, arguments) { UseShellExecute = shellExecute });
				return true;
			}
			catch (Exception e)
			{
				CLogger.Log(fileName + ": " + e.Message, nameof(StartResource));
				return false;
			}
		}

		public static bool StoreFront(LaunchData ld, string tempPath)
		{
			// the .ica file opens with the client registered for it
			return Start(WriteFile(tempPath, ".ica", ld.IcaData.Split('\n')), "", true);
		}

		public static bool RDS(LaunchData ld, string tempPath)
		{
			return Start("mstsc.exe", "\"" + WriteFile(tempPath, ".rdp", ld.RDPData) + "\"");
		}

		public static bool RDMI(LaunchData ld, string tempPath, string clientPath, string username)
		{
			return Start(Path.Combine(clientPath ?? "", "msrdc.exe"), "\"" + WriteFile(tempPath, ".rdp", ld.RDPData) + "\" /u:" + username);
		}

		public static bool WVDV2(LaunchData ld, string clientPath)
		{
			return Start(Path.Combine(clientPath ?? "", "msrdc.exe"), "\"" + WriteFile(Path.GetTempPath(), ".rdp", ld.RDPData) + "\"");
		}

		public static bool Horizon(LaunchData ld, string tempPath, string viewPath)
		{
			return Start(Path.Combine(viewPath ?? "", "vmware-view.exe"), string.Join(" ", ld.HorizonData));
		}
	}
}
