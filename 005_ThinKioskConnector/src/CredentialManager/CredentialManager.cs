using System;
using System.Runtime.InteropServices;
using System.Text;

namespace ThinKiosk.Connector.CredentialManager
{
	/// <summary>
	/// Credential structure used by Win32 APIs
	/// </summary>
	[StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
	internal struct CREDENTIAL
	{
		public Int32 Flags;
		public CredentialType Type;
		[MarshalAs(UnmanagedType.LPWStr)] public String TargetName;
		[MarshalAs(UnmanagedType.LPWStr)] public String Comment;
		public Int64 LastWritten;
		public Int32 CredentialBlobSize;
		public IntPtr CredentialBlob;
		public PersistanceType Persist;
		public Int32 AttributeCount;
		public IntPtr Attributes;
		[MarshalAs(UnmanagedType.LPWStr)] public String TargetAlias;
		[MarshalAs(UnmanagedType.LPWStr)] public String UserName;
	}

	/// <summary>
	/// Credential Types.
	/// </summary>
	public enum CredentialType : uint
	{
		None = 0,
		Generic = 1,
		DomainPassword = 2,
		DomainCertificate = 3,
		DomainVisiblePassword = 4,
	}

	/// <summary>
	/// Types of Credential Persistance.
	/// </summary>
	public enum PersistanceType : uint
	{
		Session = 1,
		LocalComputer,
		Enterprise
	}

	/// <summary>
	/// An object oriented way to access Windows Credentials Management API
	/// </summary>
	public class WindowsCredential
	{
		private static readonly System.Collections.Generic.List<WindowsCredential> _windowsCredentials = new System.Collections.Generic.List<WindowsCredential>();
		private readonly String _target;
		private readonly String _username;
		private readonly byte[] _secret;
		private CredentialType _type;

		/// <summary>
		/// Adds a windows credential
		/// </summary>
		public static bool AddWindowsCredential(CredentialManager.CredentialType type, string target, string username,
			byte[] secret)
		{
			lock (_windowsCredentials)
			{
				var w = new WindowsCredential(type, target, username, secret);
				var stored = w.Store();

				if (stored)
				{
					_windowsCredentials.Add(w);
					return true;
				}
			}

			return false;
		}

		/// <summary>
		/// Clears all windows credentials currently stored
		/// </summary>
		public static void ClearWindowsCredentials()
		{
			lock (_windowsCredentials)
			{
				foreach (CredentialManager.WindowsCredential windowsCredential in _windowsCredentials)
				{
					windowsCredential.Remove();
				}

				_windowsCredentials.Clear();
			}
		}

		/// <summary>
		/// Instantiate a new Windows credential to be stored
		/// </summary>
		/// <param name="target">Domain name or Host name</param>
		/// <param name="username">Username to be stored</param>
		/// <param name="secret">Password to be stored</param>
		public WindowsCredential(CredentialType type, String target, String username, byte[] secret)
		{
			if (String.IsNullOrEmpty(target))
			{
				throw new ArgumentException("target cannot be null or empty");
			}

			if (String.IsNullOrEmpty(username))
			{
				throw new ArgumentException("username cannot be null or empty");
			}

			if (secret == null || secret.Length == 0)
			{
				throw new ArgumentException("secret cannot be null or empty");
			}

			_type = type;
			_target = target;
			_username = username;
			_secret = secret;
		}

		/// <summary>
		/// Stores the Windows credential for the current user
		/// </summary>
		public bool Store()
		{
			if (_secret.Length > (512))
			{
				throw new ArgumentOutOfRangeException("The secret has exceeded 512 bytes.");
			}

			CREDENTIAL credential = new CREDENTIAL { TargetName = _target, UserName = _username };

			credential.CredentialBlob = Marshal.AllocHGlobal(_secret.Length);
			credential.CredentialBlobSize = _secret.Length;
			credential.Comment = "ThinKiosk";
			credential.Type = _type;
			credential.Persist = PersistanceType.LocalComputer;

			Marshal.Copy(_secret, 0, credential.CredentialBlob, _secret.Length);
			Boolean written = CredWrite(ref credential, 0);
			Marshal.FreeHGlobal(credential.CredentialBlob);

			if (!written)
			{
				return false;
			}

			return true;
		}

		/// <summary>
		/// Removes the Windows credential for the current user
		/// </summary>
		public Boolean Remove()
		{
			return CredDelete(new StringBuilder(_target), _type, 0);
		}

		[DllImport("Advapi32.dll", EntryPoint = "CredReadW", CharSet = CharSet.Unicode, SetLastError = true)]
		internal static extern bool CredRead(string target, CredentialType type, int reservedFlag,
			out IntPtr CredentialPtr);

		[DllImport("Advapi32.dll", EntryPoint = "CredWriteW", CharSet = CharSet.Unicode, SetLastError = true)]
		internal static extern bool CredWrite([In] ref CREDENTIAL userCredential, [In] UInt32 flags);

		[DllImport("Advapi32.dll", EntryPoint = "CredFree", SetLastError = true)]
		internal static extern bool CredFree([In] IntPtr cred);

		[DllImport("advapi32.dll", EntryPoint = "CredDeleteW", CharSet = CharSet.Unicode)]
		internal static extern bool CredDelete(StringBuilder target, CredentialType type, int flags);
	}
}
