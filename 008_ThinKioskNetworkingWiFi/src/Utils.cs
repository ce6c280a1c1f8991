using System;
using System.Collections.Generic;
using NativeWifi;
using PrileRex.Core.Logging;

namespace ThinKiosk.Networking.WiFi
{
	/// <summary>
	/// Set of helper functions for managing wireless network connections.
	/// </summary>
	public class Utils
	{
		/// <summary>
		/// Shared by every helper that catches, so once any helper has logged a failure, the later
		/// failures of all of them go unlogged.
		/// </summary>
		private static bool				_displayedWiFiException = false;
		private static object			_displayedWiFiExceptionObject = new object();

		/// <summary>
		/// Helper class containing various details about the status of any wireless networks on the device.
		/// </summary>
		public class WiFiStatus
		{
			/// <summary>
			/// True if any wireless adapters are installed on the device.
			/// </summary>
			public bool	Available { get; set; }
			/// <summary>
			/// True if any wireless adapters are connected to a wireless network.
			/// </summary>
			public bool	Connected { get; set; }
			/// <summary>
			/// The wireless profile that is connected to.
			/// </summary>
			public string ProfileName { get; set; }
			/// <summary>
			/// The signal strength of the wireless adapter, in percent.
			/// </summary>
			public int SignalStrengh { get; set; }
			/// <summary>
			/// True if wireless networks are visible.
			/// </summary>
			public bool NetworkAvailable { get; set; }

			/// <summary>
			/// Gets status details of any available wireless networks.
			/// </summary>
			/// <returns>
			/// WiFiStatus class containing details of available wireless networks.
			/// </returns>
			static public WiFiStatus GetWiFiStatus()
			{
				// Unlike the other helpers this one has no catch, so a failure to open the client
				// or query an adapter reaches the caller.
				WiFiStatus	aStatus = new WiFiStatus();

				using (WlanClient aClient = new WlanClient())
				{
					if (aClient.Interfaces.Length > 0)
					{
						aStatus.Available = true;

						// Stops at the first connected adapter, so ProfileName and SignalStrengh
						// come from that adapter alone. NetworkAvailable is only set while
						// scanning adapters that are not connected.
						foreach (WlanClient.WlanInterface aInt in aClient.Interfaces)
						{
							if (aInt.InterfaceState == Wlan.WlanInterfaceState.Connected)
							{
								aStatus.Connected = true;
								aStatus.ProfileName = aInt.CurrentConnection.profileName;

								// A quality of 0 to 100 is copied as is, so 75 reads as 75
								// percent.
								aStatus.SignalStrengh = (int)aInt.CurrentConnection.wlanAssociationAttributes.wlanSignalQuality;
								break;
							}
							else
							{
								// The flags also list ad hoc and manual hidden profiles, so a
								// saved hidden network counts toward NetworkAvailable.
								Wlan.WlanAvailableNetwork[] aPAN = aInt.GetAvailableNetworkList(Wlan.WlanGetAvailableNetworkFlags.IncludeAllAdhocProfiles | Wlan.WlanGetAvailableNetworkFlags.IncludeAllManualHiddenProfiles);
								if (aPAN.Length > 0)
									aStatus.NetworkAvailable = true;
							}
						}
					}
				}

				return aStatus;
			}
		}

		/// <summary>
		/// Disconnects from any connected wireless networks.
		/// </summary>
		/// <returns>
		/// True if wireless networks were connected and successfully disconnected.
		/// </returns>
		static public bool DisconnectWifiNetworks()
		{
			try
			{
				bool	aConnected = false;

				// Every connected adapter is disconnected rather than just the first, so the
				// result is true if at least one was connected.
				using (WlanClient aClient = new WlanClient())
				{
					if (aClient.Interfaces.Length > 0)
					{
						foreach (WlanClient.WlanInterface aInt in aClient.Interfaces)
						{
							if (aInt.InterfaceState == Wlan.WlanInterfaceState.Connected)
							{
								aInt.Disconnect();
								aConnected = true;
							}
						}
					}
				}

				return aConnected;
			}
			catch (Exception aException)
			{
				// The lock makes the check and the set one step, so two threads failing together
				// log only one message.
				lock (_displayedWiFiExceptionObject)
				{
					if (_displayedWiFiException == false)
					{
						Logger.CLogger.LogException("Failed to disconnect from WiFi networks", aException, LoggingSeverity.Error, "DisconnectWifiNetworks");
						_displayedWiFiException = true;
					}
				}
				// False covers both "nothing was connected" and "disconnect failed"; callers
				// cannot tell them apart.
				return false;
			}
		}

		/// <summary>
		/// Determines whether a wireless adapter is present and enabled.
		/// </summary>
		/// <returns>
		/// True if any wireless adapters are installed and enabled.
		/// </returns>
		static public bool IsWiFiAdapterEnabled()
		{
			try
			{
				using (WlanClient aClient = new WlanClient())
				{
					if (aClient.Interfaces.Length > 0)
					{
						foreach (WlanClient.WlanInterface aInt in aClient.Interfaces)
						{
							// Only the software radio state is tested, so an adapter that is
							// switched on in software counts as enabled whatever its hardware
							// switch says.
							for (int iItem = 0; iItem < aInt.RadioState.numberofItems; iItem++)
							{
								if (aInt.RadioState.PhyRadioState[iItem].dot11SoftwareRadioState == Wlan.Dot11RadioState.On)
									return true;
							}
						}
					}
				}
			}
			catch (Exception aException)
			{
				lock (_displayedWiFiExceptionObject)
				{
					if (_displayedWiFiException == false)
					{
						Logger.CLogger.LogException("Failed to determine if WiFi atapters are available", aException, LoggingSeverity.Error, "IsWiFiAdapterEnabled");
						_displayedWiFiException = true;
					}
				}
			}

			// Reached both when no radio is on and after a caught failure.
			return false;
		}

		/// <summary>
		/// Determines whether there is a wireless network connection.
		/// </summary>
		/// <returns>
		/// True if any wireless adapters are connected.
		/// </returns>
		static public bool IsWiFiAdapterConnected()
		{
			try
			{
				using (WlanClient aClient = new WlanClient())
				{
					if (aClient.Interfaces.Length > 0)
					{
						foreach (WlanClient.WlanInterface aInt in aClient.Interfaces)
						{
							if (aInt.InterfaceState == Wlan.WlanInterfaceState.Connected)
								return true;
						}
					}
				}
			}
			catch (Exception aException)
			{
				lock (_displayedWiFiExceptionObject)
				{
					if (_displayedWiFiException == false)
					{
						Logger.CLogger.LogException("Failed to determine if WiFi atapters are connected", aException, LoggingSeverity.Error, "IsWiFiAdapterConnected");
						_displayedWiFiException = true;
					}
				}
			}

			return false;
		}

		/// <summary>
		/// Gets a list of enabled wireless network adapters.
		/// </summary>
		/// <returns>
		/// List of strings containing the description of the wireless adapter installed and whether it is connected to a wireless network.
		/// </returns>
		static public List<string> GetEnabledWiFiAdapters()
		{
			List<string>	aResult = new List<string>();

			try
			{
				using (WlanClient aClient = new WlanClient())
				{
					// The placeholder text is added only when there are no adapters. If adapters
					// exist but none is enabled, the list comes back empty.
					if (aClient.Interfaces.Length > 0)
					{
						foreach (WlanClient.WlanInterface aInt in aClient.Interfaces)
						{
							bool aConnected = false;
							bool aEnabled = false;

							if (aInt.InterfaceState == Wlan.WlanInterfaceState.Connected)
								aConnected = true;
							for (int iItem = 0; iItem < aInt.RadioState.numberofItems; iItem++)
							{
								if (aInt.RadioState.PhyRadioState[iItem].dot11SoftwareRadioState == Wlan.Dot11RadioState.On)
								{
									aEnabled = true;
									break;
								}
							}

							if (aEnabled)
								aResult.Add(aInt.InterfaceName + " " + aInt.InterfaceDescription + " (" + (aConnected ? "Connected" : "Not Connected") + ")");
						}
					}
					else
						aResult.Add("No Enabled WiFi Adapters");
				}
			}
			catch
			{
				aResult.Add("Failed to determine if WiFi adapters are available");
			}
			return aResult;
		}
	}
}
