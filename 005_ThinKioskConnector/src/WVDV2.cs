/*
 * Finds the install folder of the Remote Desktop client by a fixed product code and runs its
 * msrdcw.exe to subscribe to feeds or reset them.
 */
using System;
using System.Diagnostics;
using static PrileRex.Core.Logging.Logger;
using PrileRex.Core.Utils;

namespace ThinKiosk.Connector
{
	public static class WVDV2
	{
		/// <summary>
		/// The lookup runs again on each read.
		/// </summary>
		public static string RemoteDesktopPath => GetClientPath();

		public static string GetClientPath()
		{
			Guid clientId = new Guid("{F35D4E51-0F33-426C-B8A8-3ECF4ADBFC5F}");
			if (!Installer.IsProductInstalled(clientId, out var product))
			{
				CLogger.Log("Remote Desktop not installed", nameof(GetClientPath));

				return null;
			}

			CLogger.Log("Remote Desktop Path: " + product.InstallLocation, nameof(GetClientPath));

			return product.InstallLocation;
		}

		public static void SubscribeWVDV2()
		{
			try
			{
				Process process = new Process
				{
					StartInfo = new ProcessStartInfo
					{
						FileName = $"{RemoteDesktopPath}msrdcw.exe",
						Arguments = "ms-rd:subscribe"
					}
				};

				process.Start();
				// This blocks the caller until the client exits; start errors are logged, not
				// thrown.
				process.WaitForExit();
			}
			catch (Exception e)
			{
				CLogger.Log(e.Message, nameof(SubscribeWVDV2));
			}
		}

		public static void UnsubscribeWVDV2()
		{
			Process process = new Process
			{
				StartInfo = new ProcessStartInfo
				{
					FileName = $"{RemoteDesktopPath}msrdcw.exe",
					Arguments = "/reset /f"
				}
			};

			// Unlike SubscribeWVDV2, this does not catch errors, so a failed start reaches the
			// caller.
			process.Start();
			process.WaitForExit();
		}
	}
}
