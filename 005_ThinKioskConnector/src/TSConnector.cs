/*
 * Keeps the user's logon details and a list of connectors built from profile entries, lists their
 * resources and starts a chosen resource. Connectors are added with AddConnector after Logon or
 * SetCredentials, since the connector callback reads Username, Domain and the password when a
 * connector asks to log in. GetResourcesAsync queries every connector at once and records
 * authentication failures. StartResource then writes credentials into launch data, the Windows
 * credential store or the registry, depending on the connector type. Logout and LogoutAsync drop
 * the connectors, the user details and the stored Windows credentials.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading.Tasks;
using System.Windows.Forms;
using ThinKiosk.Connector.CredentialManager;
using ThinKiosk.Configuration.Profile;
using PrileRex.Connector2;
using PrileRex.Core.Utils.RegistryHandler;
using ThinKiosk.Common;

namespace ThinKiosk.Connector
{
	public class TSConnector
	{
		private string _password;
		private string _code;

		private readonly List<IConnector> _connectors = new List<IConnector>();

		private readonly Form _frmWindow;

		public string Username { get; private set; }

		public string Domain { get; private set; }

		public bool AuthenticationFailed { get; private set; }

		/// <summary>
		/// False means at least one connector passed authentication. True incidates all connectors failed.
		/// </summary>
		public bool AuthenticationFailedAllConnectors { get; private set; }

		public AuthFailedReason AuthenticationFailedReason { get; private set; }

		public List<ConnectorException> Exceptions { get; private set; } = new List<ConnectorException>();

		public TSConnector(Form frmWindow)
		{
			_frmWindow = frmWindow;
		}

		/// <summary>
		/// The connector's UserData is the ConnectorData attached in AddConnector, so the callback
		/// picks the same primary or secondary settings the connector was built with.
		/// </summary>
		private void ConnectorCallback(IConnector connector, CallbackData data)
		{
			ConnectorData connData = (ConnectorData)connector.UserData;

			ConnectorSettings settings = connData.Connector.Primary;

			if (connData.UseSecondary)
			{
				settings = connData.Connector.Secondary;
			}

			var username = settings.UseUPNUsername ? Username + "@" + Domain : Username;

			switch (data.RequestType)
			{
				case CallbackRequestType.LoginRequest:

					switch (connData.Connector.Type)
					{
						case ConnectorType.StoreFront:
							
							if (settings.SSOEnabled)
							{
								data.LoginResponse = new CallbackLoginResponse()
								{
									SelectedLoginType = CallbackDataLoginTypes.CITRIX_SSO
								};
							}
							else
							{
								// SAML is chosen when the login request offers it, and explicit
								// login otherwise; both carry the domain, the possibly
								// UPN-formatted username and the password.
								data.LoginResponse = new CallbackLoginResponse()
								{
									SelectedLoginType = data.LoginRequest.AvailableLoginTypes.HasFlag(CallbackDataLoginTypes.CITRIX_SAML) ? CallbackDataLoginTypes.CITRIX_SAML : CallbackDataLoginTypes.CITRIX_EXPLICIT,
									Domain = Domain,
									Username = username,
									Password = _password
								};
							}
							break;

						case ConnectorType.RDS:
						case ConnectorType.VMware:
							data.LoginResponse = new CallbackLoginResponse()
							{

								SelectedLoginType = CallbackDataLoginTypes.CITRIX_EXPLICIT,
								Domain = Domain,
								Username = username,
								Password = _password
							};

							break;

						case ConnectorType.RDmi:
							// This path sends the value passed as code as the token, with the bare
							// username and no password.
							data.LoginResponse = new CallbackLoginResponse()
							{
								SelectedLoginType = CallbackDataLoginTypes.RDMI_MS_TOKEN,
								Token = _code,
								Username = Username
							};
							break;

						case ConnectorType.WVDV2:

							WVDV2Connector wvdV2Connector = new WVDV2Connector("WVDV2", WVDV2.RemoteDesktopPath, true, null);

							_connectors.Add(wvdV2Connector);
							break;
					}
						
					break;

				case CallbackRequestType.ConnectSuccess:
					// A successful connect records the publisher through RDMI, and a disconnect
					// removes it again by URI and id.
					RDMI.StorePublisher(data.RDmiPublisher.Uri, data.RDmiPublisher.Id, data.RDmiPublisher.Name);
					break;

				case CallbackRequestType.Disconnected:
					RDMI.RemovePublisher(data.RDmiPublisher.Uri, data.RDmiPublisher.Id);
					break;
			}
		}

		/// <summary>
		/// Stops at the first connector that reports an expiring password, so days holds that
		/// connector's value; later connectors are not asked.
		/// </summary>
		public bool PasswordExpiring(ref int days)
		{
			foreach (var connector in _connectors)
			{
				if (connector.PasswordExpiring(ref days))
				{
					return true;
				}
			}

			return false;
		}

		public void DisableSSL30()
		{
			// These change the process-wide protocol flags, so every later connection in the
			// process is affected, not only this object's connectors.
			ServicePointManager.SecurityProtocol &= ~SecurityProtocolType.Ssl3;
		}

		public void DisableTLS10()
		{
			ServicePointManager.SecurityProtocol &= ~SecurityProtocolType.Tls;
		}

		public void AddConnector(Configuration.Profile.Connector connector, bool useSecondary, string tempPath)
		{
			// Disabled profile entries add nothing, so the callback never sees them.
			if (!connector.Enabled)
			{
				return;
			}

			ConnectorSettings settings = connector.Primary;
			if (useSecondary)
			{
				settings = connector.Secondary;
			}

			switch (connector.Type)
			{

				case ConnectorType.StoreFront:

					string url = settings.ConnectionURI;
					if (!url.StartsWith("http://", StringComparison.OrdinalIgnoreCase) &&
					    !url.StartsWith("https://", StringComparison.OrdinalIgnoreCase))
					{
						url = "https://" + url;
					}

					string store = settings.StoreName;
					if (string.IsNullOrEmpty(store))
					{
						// Without a configured store name, the second path segment is used:
						// "/Citrix/StoreWeb" splits to ["Citrix", "StoreWeb"], giving "StoreWeb".
						// A path with fewer segments falls back to the "InvalidStoreName"
						// placeholder.
						var uriParts = new Uri(url).AbsolutePath.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries);
						if (uriParts.Length > 1)
						{
							store = uriParts[1];
						}
						else
						{
							store = "InvalidStoreName";
						}
					}

					// Only scheme, host and port are kept, since the store name is passed
					// separately.
					url = new Uri(url).GetLeftPart(UriPartial.Authority);

					var storeFrontConnector = new StoreFrontConnector(settings.Name, ConnectorCallback, url, store, tempPath, true, settings.IgnoreSSLErrors, new ConnectorData()
					{
						Connector = connector, UseSecondary = useSecondary
					});
					_connectors.Add(storeFrontConnector);
					break;

				case ConnectorType.RDS:

					var rdsConnector = new RDSConnector(settings.Name, ConnectorCallback, settings.ConnectionURI, tempPath, true, settings.IgnoreSSLErrors, new ConnectorData()
					{
						Connector = connector,
						UseSecondary = useSecondary
					});

					_connectors.Add(rdsConnector);
					break;

				case ConnectorType.VMware:

					var vmwareConnector = new HorizonConnector(settings.Name, ConnectorCallback, settings.ConnectionURI, tempPath, true, new ConnectorData()
					{
						Connector = connector,
						UseSecondary = useSecondary
					}, settings.IgnoreSSLErrors);

					_connectors.Add(vmwareConnector);

					break;

				case ConnectorType.RDmi:
					// The feed address is fixed here and does not come from the profile settings.
					var rDmiConnector = new RDmiConnector(settings.Name, ConnectorCallback, "https://rdweb.wvd.microsoft.com", tempPath, true, new ConnectorData()
					{
						Connector = connector,
						UseSecondary = useSecondary
					});

					_connectors.Add(rDmiConnector);
					break;

				case ConnectorType.WVDV2:
					// Only one WVDV2 connector exists however many profile entries have this type,
					// and it is found by the name "WVDV2" here and in GetResourcesAsync.
					if (!_connectors.Any(c => c.ConnectorName == "WVDV2"))
					{
						var wvdV2Connector = new WVDV2Connector("WVDV2", WVDV2.RemoteDesktopPath, true);
						_connectors.Add(wvdV2Connector);
					}

					break;
			}
		}

		public bool PasswordExpiring()
		{
			int days = 0;
			return PasswordExpiring(ref days);
		}

		/// <summary>
		/// Begins a logon: the connectors of an earlier logon that had no logoff are logged off and
		/// dropped, so that the profile's connectors are added once and list this user's resources.
		/// </summary>
		public void Logon(string username, string password, string domain, string code)
		{
			if (_connectors.Count > 0)
			{
				Logout();
			}

			SetCredentials(username, password, domain, code);
		}

		public void SetCredentials(string username, string password, string domain, string code)
		{
			Username = username;
			_password = password;
			Domain = domain;
			_code = code;
		}

		public void ClearConnectors()
		{
			_connectors.Clear();
		}

		/// <summary>
		/// Each connector's logout is started on the thread pool and not awaited, so the list is
		/// cleared while those logouts may still run; LogoutAsync awaits each one in turn instead.
		/// </summary>
		public void Logout()
		{
			foreach (IConnector connector in _connectors)
			{
				_ = Task.Run(async () => await connector.LogoutAsync());
			}

			Username = null;
			_password = null;
			Domain = null;

			_connectors.Clear();

			// This removes every credential that WindowsCredential.AddWindowsCredential has stored
			// in this process, including those written by StartResource.
			WindowsCredential.ClearWindowsCredentials();
		}

		public async Task LogoutAsync()
		{
			foreach (IConnector connector in _connectors)
			{
				await connector.LogoutAsync();
			}

			Username = null;
			_password = null;
			Domain = null;

			_connectors.Clear();

			WindowsCredential.ClearWindowsCredentials();
		}

		public async Task<List<IResource>> GetResourcesAsync(bool removeWVDV2 = false)
		{
			List<IResource> allResources = new List<IResource>();
			// The flags and exceptions are reset on each call, so they describe only the latest
			// query.
			AuthenticationFailed = false;
			AuthenticationFailedAllConnectors = false;
			AuthenticationFailedReason = AuthFailedReason.QuietException;
			this.Exceptions.Clear();
			
			if (removeWVDV2)
			{
				// If no WVDV2 connector is present, Find returns null and nothing is removed.
				_connectors.Remove(_connectors.Find(c => c.ConnectorName == "WVDV2"));
			}

			if (_connectors.Count == 0)
			{
				return new List<IResource>();
			}

			int authFailedCount = 0;

			// All connectors run at the same time; WaitAll blocks a pool thread, not the caller.
			await Task.Run(() =>
			{
				List<Task> tasks = new List<Task>();

				foreach (var connector in _connectors)
				{
					tasks.Add(Task.Run(async () =>
					{
						try
						{
							List<IResource> resources = await connector.GetResourcesAsync();
							if (resources.Count > 0)
							{
								lock (allResources)
								{
									allResources.AddRange(resources);
								}
							}
						}
						catch (AuthenticationException ae)
						{
							this.AuthenticationFailed = true;
							// When several connectors fail authentication, the reason kept is the
							// one written last.
							this.AuthenticationFailedReason = ae.Reason;
							// Only authentication failures are counted, so other exceptions are
							// recorded without counting toward the all-failed flag.
							System.Threading.Interlocked.Increment(ref authFailedCount);

							lock (this.Exceptions)
							{
								this.Exceptions.Add(new ConnectorException(connector, ae));
							}
						}
						catch (Exception e)
						{
							lock (this.Exceptions)
							{
								this.Exceptions.Add(new ConnectorException(connector, e));
							}
						}
					}));
				}

				System.Threading.Tasks.Task.WaitAll(tasks.ToArray());
			});

			// For example, with two connectors that both fail authentication the count is 2 and
			// the flag is set; if one fails with another exception, it stays false.
			if (authFailedCount == _connectors.Count)
			{
				this.AuthenticationFailedAllConnectors = true;
			}

			return allResources;
		}

		public Task<LaunchData> LaunchResourceAsync(IResource resource)
		{
			return resource.Connector.LaunchResourceAsync(resource);
		}

		public Task<ResourceRebootResult> PowerOffResource(IResource resource)
		{
			return resource.Connector.PowerOffResourceAsync(resource);
		}

		private byte[] AddBytePadding(byte[] inData, int padding)
		{
			// Appends zero bytes: "ab" encoded as UTF-16 is 4 bytes, and a padding of 2 gives 6
			// bytes ending in a two-byte zero terminator.
			byte[] newData = new byte[inData.Length + padding];
			Array.Copy(inData, newData, inData.Length);
			return newData;
		}

		public bool StartResource(LaunchData ld, string tempPath)
		{
			switch (ld.Connector)
			{
				case RDmiConnector _:

					string workspaceIdStr = ld.RDPData.Find(p => p.ToLower().StartsWith("workspace id"));
					if (workspaceIdStr != null)
					{
						// RDP lines have the form name:type:value, so "workspace id:s:<id>" splits
						// into three parts, and parts[2] is the workspace id. A value that itself
						// contains a colon gives more parts and is skipped.
						string[] parts = workspaceIdStr.Split(new[] { ':' });
						if (parts.Length == 3)
						{
							var newData = AddBytePadding(Encoding.Unicode.GetBytes(_password), 2);

							byte[] encryptedCredential = RDPEncrypt.Encrypt(newData, Username,
								AddBytePadding(Encoding.Unicode.GetBytes("RDPClient:WkspId:" + parts[2] + ":UID:" + Username), 2));

							WindowsCredential.AddWindowsCredential(CredentialType.Generic, "RDPClient:WkspId:" + parts[2] + ":UID:" + Username, Username, encryptedCredential);

							var key = @"Software\Microsoft\RdClientRadc\https://mrs-prod.ame.gbl/mrs-RDInfra-prod";

							// If the stored feed id is missing or not a GUID, currentId stays
							// empty and never equals the new id, so the branch below always runs.
							Guid currentId = Guid.Empty;
							try
							{
								var v = GetValue.GetStringValue(false, key, "TKCurrentFeedId", false);
								currentId = new Guid(v);
							}
							catch { }

							var feedId = new Guid(parts[2]);
							if (currentId != feedId)
							{
								// When the workspace differs from the last one recorded, the
								// stored web account value is deleted before the new feed id is
								// saved.
								Delete.DeleteValue(false, key, "WebAccountIdStore", false);

								SetValue.SetStringValue(false, key, "TKCurrentFeedId", parts[2], false);
							}
						}
					}

					return ThinKiosk.Connector.StartResource.RDMI(ld, tempPath, RDMI.GetClientPath(), Username);

				case StoreFrontConnector _:

					return ThinKiosk.Connector.StartResource.StoreFront(ld, tempPath);

				case RDSConnector _:

					// The RDS launch data gets the user, the domain and, when encryption returns a
					// value, the encrypted password.
					ld.RDPData.Add("username:s:" + Username);
					ld.RDPData.Add("domain:s:" + Domain);

					string encryptedPassString = RDPEncrypt.EncryptRDPFilePassword(_password);
					if (encryptedPassString != null)
					{
						ld.RDPData.Add("Password 51:b:" + encryptedPassString);
					}

					if (Globals.TKProfile.Applications.VDIConnectors.EnableRDGatewaySSO)
					{
						// RD Gateway SSO
						string gatewayName = ld.RDPData.Find(p => p.ToLower().StartsWith("gatewayhostname"));
						if (gatewayName != null)
						{
							string[] parts = gatewayName.Split(new[] { ':' });
							if (parts.Length == 3)
							{
								//try to resolve DNS
								try
								{
									var hostEntry = System.Net.Dns.GetHostEntry(parts[2]);

									// When DNS resolves the gateway to a different host name, the
									// credential is also stored under that name; a lookup failure
									// is ignored, and the credential under the given name is still
									// stored below.
									if (hostEntry != null && !string.IsNullOrEmpty(hostEntry.HostName) && parts[2] != hostEntry.HostName)
									{
										CredentialManager.WindowsCredential.AddWindowsCredential(CredentialManager.CredentialType.DomainPassword, hostEntry.HostName, Domain + "\\" + Username, Encoding.Unicode.GetBytes(_password));
									}
								}
								catch { }

								CredentialManager.WindowsCredential.AddWindowsCredential(CredentialManager.CredentialType.DomainPassword, parts[2], Domain + "\\" + Username, Encoding.Unicode.GetBytes(_password));
							}
						}

						string fullAddress = ld.RDPData.Find(p => p.ToLower().StartsWith("full address"));

						if (fullAddress != null)
						{
							string[] parts = fullAddress.Split(new[] { ':' });
							// Only an address with exactly three colon-separated parts is used, so
							// an entry that also carries a port is skipped.
							if (parts.Length == 3)
							{
								CredentialManager.WindowsCredential.AddWindowsCredential(CredentialManager.CredentialType.DomainPassword, parts[2], Domain + "\\" + Username, Encoding.Unicode.GetBytes(_password));
							}
						}
					}

					return ThinKiosk.Connector.StartResource.RDS(ld, tempPath);

				case HorizonConnector _:

					return ThinKiosk.Connector.StartResource.Horizon(ld, tempPath, Horizon.GetViewPath());

				case WVDV2Connector _:

					return ThinKiosk.Connector.StartResource.WVDV2(ld, WVDV2.RemoteDesktopPath);

			}
			
			// Connector types not matched above start nothing and return false.
			return false;
		}
	}
}
