using System.Security.Cryptography;
using System.Text;
using PrileRex.Core.Utils.RegistryHandler;

namespace ThinKiosk.Connector
{
	/// <summary>
	/// The RDmi feeds the connector signed in to, kept under the user's key so that they can be removed again.
	/// </summary>
	public static class RDMI
	{
		private const string PublishersKey = @"Software\ThinKiosk\RDmiPublishers";

		public static void StorePublisher(string uri, string id, string name)
		{
			SetValue.SetStringValue(false, PublishersKey + "\\" + id, "Uri", uri);
			SetValue.SetStringValue(false, PublishersKey + "\\" + id, "Name", name);
		}

		public static void RemovePublisher(string uri, string id)
		{
			Delete.DeleteKey(false, PublishersKey, id);
		}

		public static string GetClientPath() => WVDV2.GetClientPath();
	}

	/// <summary>
	/// Protects passwords with the user's data protection key, as the Remote Desktop clients read them.
	/// </summary>
	public static class RDPEncrypt
	{
		public static byte[] Encrypt(byte[] data, string username, byte[] entropy)
		{
			return ProtectedData.Protect(data, entropy, DataProtectionScope.CurrentUser);
		}

		/// <summary>The "password 51:b:" value of an .rdp file; null when it can't be protected.</summary>
		public static string EncryptRDPFilePassword(string password)
		{
			try
			{
				var sb = new StringBuilder();
				foreach (byte b in ProtectedData.Protect(Encoding.Unicode.GetBytes(password), null, DataProtectionScope.CurrentUser))
				{
					sb.Append(b.ToString("X2"));
				}
				return sb.ToString();
			}
			catch
			{
				return null;
			}
		}
	}

	/// <summary>
	/// Finds the Horizon client.
	/// </summary>
	public static class Horizon
	{
		public static string GetViewPath()
		{
			return GetValue.GetStringValue(true, @"SOFTWARE\VMware, Inc.\VMware VDM\Client", "InstallPath");
		}
	}
}
