using System;
using System.Runtime.InteropServices;
using System.Text;
using PrileRex.Core.Utils;

namespace PrileRex.Core.Internal
{
    /// <summary>
    /// The Windows functions PrileRex.Core calls (user32, kernel32, version, wintrust, crypt32,
    /// virtdisk), with their structures and constants. They exist only on a Windows host: under
    /// Mono on another system a call throws DllNotFoundException (or EntryPointNotFoundException).
    /// </summary>
    internal static class NativeMethods
    {
        #region user32: messages, message-only windows, hooks

        /// <summary>Parent handle that makes a window message-only.</summary>
        public static readonly IntPtr HWND_MESSAGE = new IntPtr(-3);

        /// <summary>Window handle that sends a message to every top-level window.</summary>
        public static readonly IntPtr HWND_BROADCAST = new IntPtr(0xffff);

        public enum WindowMessages : uint
        {
            WM_NULL = 0x0000,
            WM_DESTROY = 0x0002,
            WM_CLOSE = 0x0010,
            WM_QUIT = 0x0012,
            WM_SETTINGCHANGE = 0x001A,
            WM_KEYDOWN = 0x0100,
            WM_KEYUP = 0x0101,
            WM_SYSKEYDOWN = 0x0104,
            WM_SYSKEYUP = 0x0105,
            WM_USER = 0x0400,
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct POINT
        {
            public int x;
            public int y;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct MSG
        {
            public IntPtr hwnd;
            public uint message;
            public UIntPtr wParam;
            public IntPtr lParam;
            public uint time;
            public POINT pt;
        }

        [Flags]
        public enum WakeMaskFlags : uint
        {
            QS_KEY = 0x0001,
            QS_MOUSEMOVE = 0x0002,
            QS_MOUSEBUTTON = 0x0004,
            QS_POSTMESSAGE = 0x0008,
            QS_TIMER = 0x0010,
            QS_PAINT = 0x0020,
            QS_SENDMESSAGE = 0x0040,
            QS_HOTKEY = 0x0080,
            QS_RAWINPUT = 0x0400,
            QS_MOUSE = QS_MOUSEMOVE | QS_MOUSEBUTTON,
            QS_INPUT = QS_MOUSE | QS_KEY | QS_RAWINPUT,
            QS_ALLEVENTS = QS_INPUT | QS_POSTMESSAGE | QS_TIMER | QS_PAINT | QS_HOTKEY,
            QS_ALLINPUT = QS_INPUT | QS_POSTMESSAGE | QS_TIMER | QS_PAINT | QS_HOTKEY | QS_SENDMESSAGE,
        }

        [Flags]
        public enum PeekMessageParams : uint
        {
            PM_NOREMOVE = 0x0000,
            PM_REMOVE = 0x0001,
            PM_NOYIELD = 0x0002,
        }

        [DllImport("user32.dll", SetLastError = true)]
        public static extern uint MsgWaitForMultipleObjects(uint nCount, IntPtr[] pHandles, [MarshalAs(UnmanagedType.Bool)] bool bWaitAll, uint dwMilliseconds, WakeMaskFlags dwWakeMask);

        [DllImport("user32.dll", CharSet = CharSet.Unicode)]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool PeekMessage(ref MSG lpMsg, IntPtr hWnd, uint wMsgFilterMin, uint wMsgFilterMax, PeekMessageParams wRemoveMsg);

        [DllImport("user32.dll", CharSet = CharSet.Unicode)]
        public static extern IntPtr DispatchMessage(ref MSG lpMsg);

        [DllImport("user32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool PostThreadMessage(uint idThread, WindowMessages msg, UIntPtr wParam, IntPtr lParam);

        [Flags]
        public enum SendMessageTimeoutFlags : uint
        {
            SMTO_NORMAL = 0x0000,
            SMTO_BLOCK = 0x0001,
            SMTO_ABORTIFHUNG = 0x0002,
            SMTO_NOTIMEOUTIFNOTHUNG = 0x0008,
        }

        [DllImport("user32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
        public static extern IntPtr SendMessageTimeout(IntPtr hWnd, WindowMessages msg, UIntPtr wParam, string lParam, SendMessageTimeoutFlags fuFlags, uint uTimeout, out UIntPtr lpdwResult);

        public enum LowLevelHookTypes
        {
            WH_KEYBOARD_LL = 13,
            WH_MOUSE_LL = 14,
        }

        /// <summary>Hook procedure for SetWindowsHookEx.</summary>
        [UnmanagedFunctionPointer(CallingConvention.Winapi)]
        public delegate IntPtr NativeHookProc(int nCode, UIntPtr wParam, IntPtr lParam);

        [StructLayout(LayoutKind.Sequential)]
        public struct KBDLLHOOKSTRUCT
        {
            public uint vkCode;
            public uint scanCode;
            public uint flags;
            public uint time;
            public UIntPtr dwExtraInfo;
        }

        [DllImport("user32.dll", SetLastError = true)]
        public static extern IntPtr SetWindowsHookEx(LowLevelHookTypes idHook, NativeHookProc lpfn, IntPtr hMod, uint dwThreadId);

        [DllImport("user32.dll", SetLastError = true)]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool UnhookWindowsHookEx(IntPtr hhk);

        [DllImport("user32.dll")]
        public static extern IntPtr CallNextHookEx(IntPtr hhk, int nCode, UIntPtr wParam, IntPtr lParam);

        #endregion

        #region kernel32: threads, WOW64, handles, volumes, devices

        /// <summary>Whether this is Windows, where kernel32 and user32 exist.</summary>
        public static bool IsWindows => System.Environment.OSVersion.Platform == PlatformID.Win32NT;

        [DllImport("kernel32.dll", EntryPoint = "GetCurrentThreadId")]
        private static extern uint NativeGetCurrentThreadId();

        /// <summary>
        /// The Windows id of the calling thread. Another system has no Windows thread id (and no
        /// thread message queue to post to); there the managed thread id identifies the thread.
        /// </summary>
        public static uint GetCurrentThreadId()
        {
            return IsWindows ? NativeGetCurrentThreadId() : (uint)System.Threading.Thread.CurrentThread.ManagedThreadId;
        }

        [DllImport("kernel32.dll", EntryPoint = "Wow64DisableWow64FsRedirection", SetLastError = true)]
        [return: MarshalAs(UnmanagedType.Bool)]
        private static extern bool NativeWow64DisableWow64FsRedirection(ref IntPtr ptr);

        [DllImport("kernel32.dll", EntryPoint = "Wow64RevertWow64FsRedirection", SetLastError = true)]
        [return: MarshalAs(UnmanagedType.Bool)]
        private static extern bool NativeWow64RevertWow64FsRedirection(IntPtr ptr);

        /// <summary>
        /// Turns WOW64 file-system redirection off for the calling thread. Only Windows has WOW64:
        /// elsewhere there is no redirection to turn off, and the answer is false (nothing done).
        /// </summary>
        public static bool Wow64DisableWow64FsRedirection(ref IntPtr ptr)
        {
            return IsWindows && NativeWow64DisableWow64FsRedirection(ref ptr);
        }

        /// <summary>Restores WOW64 file-system redirection; false where there is no WOW64.</summary>
        public static bool Wow64RevertWow64FsRedirection(IntPtr ptr)
        {
            return IsWindows && NativeWow64RevertWow64FsRedirection(ptr);
        }

        public static readonly IntPtr INVALID_HANDLE_VALUE = new IntPtr(-1);

        [DllImport("kernel32.dll", SetLastError = true)]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool CloseHandle(IntPtr hObject);

        [Flags]
        public enum FileShareFlags : uint
        {
            FILE_SHARE_NONE = 0x0,
            FILE_SHARE_READ = 0x1,
            FILE_SHARE_WRITE = 0x2,
            FILE_SHARE_DELETE = 0x4,
        }

        public enum CreateDispositionFlags : uint
        {
            CREATE_NEW = 1,
            CREATE_ALWAYS = 2,
            OPEN_EXISTING = 3,
            OPEN_ALWAYS = 4,
            TRUNCATE_EXISTING = 5,
        }

        [DllImport("kernel32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
        public static extern IntPtr CreateFile(string lpFileName, uint dwDesiredAccess, FileShareFlags dwShareMode, IntPtr lpSecurityAttributes, CreateDispositionFlags dwCreationDisposition, uint dwFlagsAndAttributes, IntPtr hTemplateFile);

        public enum IO_CONTROL_CODE : uint
        {
            /// <summary>IOCTL_STORAGE_GET_DEVICE_NUMBER.</summary>
            STORAGE_DEVICE_NUMBER = 0x002D1080,
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct STORAGE_DEVICE_NUMBER
        {
            public int deviceType;
            public int deviceNumber;
            public int partitionNumber;
        }

        [DllImport("kernel32.dll", SetLastError = true)]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool DeviceIoControl(IntPtr hDevice, IO_CONTROL_CODE dwIoControlCode, IntPtr lpInBuffer, uint nInBufferSize, ref STORAGE_DEVICE_NUMBER lpOutBuffer, uint nOutBufferSize, ref uint lpBytesReturned, IntPtr lpOverlapped);

        [DllImport("kernel32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
        public static extern IntPtr FindFirstVolume(StringBuilder lpszVolumeName, uint cchBufferLength);

        [DllImport("kernel32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool FindNextVolume(IntPtr hFindVolume, StringBuilder lpszVolumeName, uint cchBufferLength);

        [DllImport("kernel32.dll", SetLastError = true)]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool FindVolumeClose(IntPtr hFindVolume);

        [DllImport("kernel32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool SetVolumeMountPoint(string lpszVolumeMountPoint, string lpszVolumeName);

        [DllImport("kernel32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool DeleteVolumeMountPoint(string lpszVolumeMountPoint);

        [DllImport("kernel32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool GetVolumePathNamesForVolumeName(string lpszVolumeName, [Out] char[] lpszVolumePathNames, uint cchBufferLength, out uint lpcchReturnLength);

        #endregion

        #region version.dll: file version resources

        [Flags]
        public enum FILE_VER_FLAGS : uint
        {
            FILE_VER_GET_LOCALISED = 0x01,
            FILE_VER_GET_NEUTRAL = 0x02,
            FILE_VER_GET_PREFETCHED = 0x04,
        }

        [DllImport("version.dll", CharSet = CharSet.Unicode, SetLastError = true)]
        public static extern uint GetFileVersionInfoSizeEx(FILE_VER_FLAGS dwFlags, string lpwstrFilename, out uint lpdwHandle);

        [DllImport("version.dll", CharSet = CharSet.Unicode, SetLastError = true)]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool GetFileVersionInfoEx(FILE_VER_FLAGS dwFlags, string lpwstrFilename, uint dwHandle, uint dwLen, [Out] byte[] lpData);

        [DllImport("version.dll", CharSet = CharSet.Unicode, SetLastError = true)]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool VerQueryValue(byte[] pBlock, string lpSubBlock, out IntPtr lplpBuffer, out uint puLen);

        #endregion

        #region wintrust.dll: Authenticode and catalogs

        /// <summary>WINTRUST_ACTION_GENERIC_VERIFY_V2.</summary>
        public static readonly Guid WINTRUST_ACTION_GENERIC_VERIFY_V2 = new Guid("00AAC56B-CD44-11d0-8CC2-00C04FC295EE");

        /// <summary>DRIVER_ACTION_VERIFY: the catalog subsystem for system files.</summary>
        public static readonly Guid CRYPTO_CAT_CONTEXT_GUID = new Guid("F750E6C3-38EE-11d1-85E5-00C04FC295EE");

        public enum WinTrustDataUIChoice : uint
        {
            All = 1,
            None = 2,
            NoBad = 3,
            NoGood = 4,
        }

        public enum WinTrustDataRevocationChecks : uint
        {
            None = 0x00000000,
            WholeChain = 0x00000001,
        }

        public enum WinTrustDataChoice : uint
        {
            File = 1,
            Catalog = 2,
            Blob = 3,
            Signer = 4,
            Certificate = 5,
        }

        public enum WinTrustDataStateAction : uint
        {
            Ignore = 0x00000000,
            Verify = 0x00000001,
            Close = 0x00000002,
            AutoCache = 0x00000003,
            AutoCacheFlush = 0x00000004,
        }

        [Flags]
        public enum WinTrustDataProvFlags : uint
        {
            UseIe4TrustFlag = 0x00000001,
            NoIe4ChainFlag = 0x00000002,
            NoPolicyUsageFlag = 0x00000004,
            RevocationCheckNone = 0x00000010,
            RevocationCheckEndCert = 0x00000020,
            RevocationCheckChain = 0x00000040,
            RevocationCheckChainExcludeRoot = 0x00000080,
            SaferFlag = 0x00000100,
            HashOnlyFlag = 0x00000200,
            UseDefaultOsverCheck = 0x00000400,
            LifetimeSigningFlag = 0x00000800,
            CacheOnlyUrlRetrieval = 0x00001000,
            DisableMD2andMD4 = 0x00002000,
            MotWebFlag = 0x00020000,
        }

        public enum WinTrustDataUIContext : uint
        {
            Execute = 0,
            Install = 1,
        }

        /// <summary>WINTRUST_DATA without the signature settings (as before Windows 8).</summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        public struct WinTrustData2
        {
            public uint StructSize;
            public IntPtr PolicyCallbackData;
            public IntPtr SIPClientData;
            public WinTrustDataUIChoice UIChoice;
            public WinTrustDataRevocationChecks RevocationChecks;
            public WinTrustDataChoice UnionChoice;
            public IntPtr FileInfoPtr;
            public WinTrustDataStateAction StateAction;
            public IntPtr StateData;
            [MarshalAs(UnmanagedType.LPWStr)]
            public string URLReference;
            public WinTrustDataProvFlags ProvFlags;
            public WinTrustDataUIContext UIContext;
        }

        /// <summary>WINTRUST_DATA with the signature settings (Windows 8 and later).</summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        public struct WinTrustData3
        {
            public uint StructSize;
            public IntPtr PolicyCallbackData;
            public IntPtr SIPClientData;
            public WinTrustDataUIChoice UIChoice;
            public WinTrustDataRevocationChecks RevocationChecks;
            public WinTrustDataChoice UnionChoice;
            public IntPtr FileInfoPtr;
            public WinTrustDataStateAction StateAction;
            public IntPtr StateData;
            [MarshalAs(UnmanagedType.LPWStr)]
            public string URLReference;
            public WinTrustDataProvFlags ProvFlags;
            public WinTrustDataUIContext UIContext;
            public IntPtr pSignatureSettings;
        }

        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        public struct WINTRUST_FILE_INFO
        {
            public int cbStruct;
            [MarshalAs(UnmanagedType.LPWStr)]
            public string pcwszFilePath;
            public IntPtr hFile;
            public IntPtr pgKnownSubject;
        }

        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        public struct WINTRUST_CATALOG_INFO
        {
            public int cbStruct;
            public uint dwCatalogVersion;
            [MarshalAs(UnmanagedType.LPWStr)]
            public string pcwszCatalogFilePath;
            [MarshalAs(UnmanagedType.LPWStr)]
            public string pcwszMemberTag;
            [MarshalAs(UnmanagedType.LPWStr)]
            public string pcwszMemberFilePath;
            public IntPtr hMemberFile;
            public IntPtr pbCalculatedFileHash;
            public int cbCalculatedFileHash;
            public IntPtr pcCatalogContext;
            public IntPtr hCatAdmin;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct WINTRUST_SIGNATURE_SETTINGS
        {
            public int cbStruct;
            public int dwIndex;
            public int dwFlags;
            public int cSecondarySigs;
            public int dwVerifiedSigIndex;
            public IntPtr pCryptoPolicy;
        }

        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        public struct CATALOG_INFO
        {
            public int cbStruct;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 260)]
            public char[] wszCatalogFile;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct FILETIME
        {
            public uint dwLowDateTime;
            public uint dwHighDateTime;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct CRYPT_PROVIDER_SGNR
        {
            public uint cbStruct;
            public FILETIME sftVerifyAsOf;
            public uint csCertChain;
            public IntPtr pasCertChain;
            public uint dwSignerType;
            public IntPtr psSigner;
            public uint dwError;
            public uint csCounterSigners;
            public IntPtr pasCounterSigners;
            public IntPtr pChainContext;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct CRYPT_PROVIDER_DATA
        {
            public uint cbStruct;
            public IntPtr pWintrustData;
            public int fOpenedFile;
            public IntPtr hWndParent;
            public IntPtr pgActionID;
            public IntPtr hProv;
            public uint dwError;
            public uint dwRegSecuritySettings;
            public uint dwRegPolicySettings;
            public IntPtr psPfns;
            public uint cdwTrustStepErrors;
            public IntPtr padwTrustStepErrors;
            public uint chStores;
            public IntPtr pahStores;
            public uint dwEncoding;
            public IntPtr hMsg;
            public uint csSigners;
            public IntPtr pasSigners;
            public uint csProvPrivData;
            public IntPtr pasProvPrivData;
            public uint dwSubjectChoice;
            public IntPtr pPDSip;
            public IntPtr pszUsageOID;
            public int fRecallWithState;
            public FILETIME sftSystemTime;
            public IntPtr pszCTLSignerUsageOID;
            public uint dwProvFlags;
            public uint dwFinalError;
            public IntPtr pRequestUsage;
            public uint dwTrustPubSettings;
            public uint dwUIStateFlags;
            public IntPtr pSigState;
            public IntPtr pSigSettings;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct CRYPTOAPI_BLOB
        {
            public uint cbData;
            public IntPtr pbData;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct CRYPT_ALGORITHM_IDENTIFIER
        {
            public IntPtr pszObjId;
            public CRYPTOAPI_BLOB Parameters;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct CRYPT_ATTRIBUTES
        {
            public uint cAttr;
            public IntPtr rgAttr;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct CMSG_SIGNER_INFO
        {
            public uint dwVersion;
            public CRYPTOAPI_BLOB Issuer;
            public CRYPTOAPI_BLOB SerialNumber;
            public CRYPT_ALGORITHM_IDENTIFIER HashAlgorithm;
            public CRYPT_ALGORITHM_IDENTIFIER HashEncryptionAlgorithm;
            public CRYPTOAPI_BLOB EncryptedHash;
            public CRYPT_ATTRIBUTES AuthAttrs;
            public CRYPT_ATTRIBUTES UnauthAttrs;
        }

        [DllImport("wintrust.dll", ExactSpelling = true, SetLastError = false, CharSet = CharSet.Unicode)]
        public static extern CertVerifyResult WinVerifyTrust(IntPtr hwnd, [MarshalAs(UnmanagedType.LPStruct)] Guid pgActionID, ref WinTrustData2 pWVTData);

        [DllImport("wintrust.dll", ExactSpelling = true, SetLastError = false, CharSet = CharSet.Unicode)]
        public static extern CertVerifyResult WinVerifyTrust(IntPtr hwnd, [MarshalAs(UnmanagedType.LPStruct)] Guid pgActionID, ref WinTrustData3 pWVTData);

        [DllImport("wintrust.dll", SetLastError = true)]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool CryptCATAdminAcquireContext(out IntPtr phCatAdmin, [MarshalAs(UnmanagedType.LPStruct)] Guid pgSubsystem, uint dwFlags);

        [DllImport("wintrust.dll", SetLastError = true)]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool CryptCATAdminCalcHashFromFileHandle(IntPtr hFile, ref int pcbHash, [In, Out] byte[] pbHash, uint dwFlags);

        [DllImport("wintrust.dll", SetLastError = true)]
        public static extern IntPtr CryptCATAdminEnumCatalogFromHash(IntPtr hCatAdmin, [In] byte[] pbHash, int cbHash, uint dwFlags, IntPtr phPrevCatInfo);

        [DllImport("wintrust.dll", SetLastError = true, CharSet = CharSet.Unicode)]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool CryptCATCatalogInfoFromContext(IntPtr hCatInfo, out CATALOG_INFO psCatInfo, uint dwFlags);

        [DllImport("wintrust.dll", SetLastError = true)]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool CryptCATAdminReleaseCatalogContext(IntPtr hCatAdmin, IntPtr hCatInfo, uint dwFlags);

        [DllImport("wintrust.dll", SetLastError = true)]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool CryptCATAdminReleaseContext(IntPtr hCatAdmin, uint dwFlags);

        [DllImport("wintrust.dll", SetLastError = true)]
        public static extern IntPtr WTHelperProvDataFromStateData(IntPtr hStateData);

        [DllImport("wintrust.dll", SetLastError = true)]
        public static extern IntPtr WTHelperGetProvSignerFromChain(IntPtr pProvData, int idxSigner, [MarshalAs(UnmanagedType.Bool)] bool fCounterSigner, int idxCounterSigner);

        #endregion

        #region crypt32.dll: embedded signatures

        public enum CERT_QUERY_OBJECT_TYPE : uint
        {
            CERT_QUERY_OBJECT_FILE = 0x00000001,
            CERT_QUERY_OBJECT_BLOB = 0x00000002,
        }

        [Flags]
        public enum CERT_QUERY_CONTENT_FLAGS : uint
        {
            CERT_QUERY_CONTENT_FLAG_CERT = 1 << 1,
            CERT_QUERY_CONTENT_FLAG_PKCS7_SIGNED = 1 << 8,
            CERT_QUERY_CONTENT_FLAG_PKCS7_UNSIGNED = 1 << 9,
            CERT_QUERY_CONTENT_FLAG_PKCS7_SIGNED_EMBED = 1 << 10,
        }

        [Flags]
        public enum CERT_QUERY_FORMAT_FLAGS : uint
        {
            CERT_QUERY_FORMAT_FLAG_BINARY = 1 << 1,
            CERT_QUERY_FORMAT_FLAG_BASE64_ENCODED = 1 << 2,
            CERT_QUERY_FORMAT_FLAG_ASN_ASCII_HEX_ENCODED = 1 << 3,
        }

        [Flags]
        public enum CERT_ENCODING_TYPE : uint
        {
            CRYPT_ASN_ENCODING = 0x00000001,
            X509_ASN_ENCODING = 0x00000001,
            PKCS_7_ASN_ENCODING = 0x00010000,
        }

        public enum CERT_QUERY_CONTENT_TYPE : uint
        {
            CERT_QUERY_CONTENT_CERT = 1,
            CERT_QUERY_CONTENT_CTL = 2,
            CERT_QUERY_CONTENT_CRL = 3,
            CERT_QUERY_CONTENT_SERIALIZED_STORE = 4,
            CERT_QUERY_CONTENT_SERIALIZED_CERT = 5,
            CERT_QUERY_CONTENT_SERIALIZED_CTL = 6,
            CERT_QUERY_CONTENT_SERIALIZED_CRL = 7,
            CERT_QUERY_CONTENT_PKCS7_SIGNED = 8,
            CERT_QUERY_CONTENT_PKCS7_UNSIGNED = 9,
            CERT_QUERY_CONTENT_PKCS7_SIGNED_EMBED = 10,
        }

        public enum CERT_QUERY_FORMAT_TYPE : uint
        {
            CERT_QUERY_FORMAT_BINARY = 1,
            CERT_QUERY_FORMAT_BASE64_ENCODED = 2,
            CERT_QUERY_FORMAT_ASN_ASCII_HEX_ENCODED = 3,
        }

        public enum CRYPT_PARAM_TYPE : uint
        {
            CMSG_TYPE_PARAM = 1,
            CMSG_CONTENT_PARAM = 2,
            CMSG_SIGNER_COUNT_PARAM = 5,
            CMSG_SIGNER_INFO_PARAM = 6,
            CMSG_ENCODED_MESSAGE = 29,
        }

        [DllImport("crypt32.dll", CharSet = CharSet.Unicode, SetLastError = true)]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool CryptQueryObject(CERT_QUERY_OBJECT_TYPE dwObjectType, [MarshalAs(UnmanagedType.LPWStr)] string pvObject, CERT_QUERY_CONTENT_FLAGS dwExpectedContentTypeFlags, CERT_QUERY_FORMAT_FLAGS dwExpectedFormatTypeFlags, uint dwFlags, ref CERT_ENCODING_TYPE pdwMsgAndCertEncodingType, ref CERT_QUERY_CONTENT_TYPE pdwContentType, ref CERT_QUERY_FORMAT_TYPE pdwFormatType, ref IntPtr phCertStore, ref IntPtr phMsg, ref IntPtr ppvContext);

        [DllImport("crypt32.dll", SetLastError = true)]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool CryptMsgGetParam(IntPtr hCryptMsg, CRYPT_PARAM_TYPE dwParamType, uint dwIndex, [In, Out] byte[] pvData, ref int pcbData);

        [DllImport("crypt32.dll", SetLastError = true)]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool CryptMsgClose(IntPtr hCryptMsg);

        [DllImport("crypt32.dll", SetLastError = true)]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool CertCloseStore(IntPtr hCertStore, uint dwFlags);

        #endregion

        #region virtdisk.dll: virtual hard disks

        /// <summary>VIRTUAL_STORAGE_TYPE_DEVICE_VHDX.</summary>
        public const uint VIRTUAL_STORAGE_TYPE_DEVICE_VHDX = 3;

        public static readonly Guid VIRTUAL_STORAGE_TYPE_VENDOR_MICROSOFT = new Guid("EC984AEC-A0F9-47e9-901F-71415A66345B");

        public static readonly Guid VIRTUAL_STORAGE_TYPE_VENDOR_UNKNOWN = Guid.Empty;

        [StructLayout(LayoutKind.Sequential)]
        public struct VirtualStorageType
        {
            public uint deviceId;
            public Guid vendorId;
        }

        [Flags]
        public enum VirtualDiskAccessMask : uint
        {
            VIRTUAL_DISK_ACCESS_NONE = 0x00000000,
            VIRTUAL_DISK_ACCESS_ATTACH_RO = 0x00010000,
            VIRTUAL_DISK_ACCESS_ATTACH_RW = 0x00020000,
            VIRTUAL_DISK_ACCESS_DETACH = 0x00040000,
            VIRTUAL_DISK_ACCESS_GET_INFO = 0x00080000,
            VIRTUAL_DISK_ACCESS_CREATE = 0x00100000,
            VIRTUAL_DISK_ACCESS_METAOPS = 0x00200000,
            VIRTUAL_DISK_ACCESS_READ = 0x000d0000,
            VIRTUAL_DISK_ACCESS_ALL = 0x003f0000,
            VIRTUAL_DISK_ACCESS_WRITABLE = 0x00320000,
        }

        [Flags]
        public enum CreateVirtualDiskFlag : uint
        {
            CREATE_VIRTUAL_DISK_FLAG_NONE = 0x0,
            CREATE_VIRTUAL_DISK_FLAG_FULL_PHYSICAL_ALLOCATION = 0x1,
        }

        public enum CreateVirtualDiskVersion : uint
        {
            CREATE_VIRTUAL_DISK_VERSION_UNSPECIFIED = 0,
            CREATE_VIRTUAL_DISK_VERSION_1 = 1,
            CREATE_VIRTUAL_DISK_VERSION_2 = 2,
        }

        [Flags]
        public enum OpenVirtualDiskFlag : uint
        {
            OPEN_VIRTUAL_DISK_FLAG_NONE = 0x0,
            OPEN_VIRTUAL_DISK_FLAG_NO_PARENTS = 0x1,
            OPEN_VIRTUAL_DISK_FLAG_BLANK_FILE = 0x2,
            OPEN_VIRTUAL_DISK_FLAG_BOOT_DRIVE = 0x4,
        }

        public enum OpenVirtualDiskVersion : uint
        {
            OPEN_VIRTUAL_DISK_VERSION_UNSPECIFIED = 0,
            OPEN_VIRTUAL_DISK_VERSION_1 = 1,
        }

        [Flags]
        public enum AttachVirtualDiskFlag : uint
        {
            ATTACH_VIRTUAL_DISK_FLAG_NONE = 0x0,
            ATTACH_VIRTUAL_DISK_FLAG_READ_ONLY = 0x1,
            ATTACH_VIRTUAL_DISK_FLAG_NO_DRIVE_LETTER = 0x2,
            ATTACH_VIRTUAL_DISK_FLAG_PERMANENT_LIFETIME = 0x4,
            ATTACH_VIRTUAL_DISK_FLAG_NO_LOCAL_HOST = 0x8,
        }

        public enum AttachVirtualDiskVersion : uint
        {
            ATTACH_VIRTUAL_DISK_VERSION_UNSPECIFIED = 0,
            ATTACH_VIRTUAL_DISK_VERSION_1 = 1,
        }

        [Flags]
        public enum DetachVirtualDiskFlag : uint
        {
            DETACH_VIRTUAL_DISK_FLAG_NONE = 0x0,
        }

        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        public struct CreateVirtualDiskParametersV2
        {
            public Guid UniqueId;
            public ulong MaximumSize;
            public uint BlockSizeInBytes;
            public uint SectorSizeInBytes;
            public uint PhysicalSectorSizeInBytes;
            [MarshalAs(UnmanagedType.LPWStr)]
            public string ParentPath;
            [MarshalAs(UnmanagedType.LPWStr)]
            public string SourcePath;
            public OpenVirtualDiskFlag OpenFlags;
            public VirtualStorageType ParentVirtualStorageType;
            public VirtualStorageType SourceVirtualStorageType;
            public Guid ResiliencyGuid;
        }

        /// <summary>CREATE_VIRTUAL_DISK_PARAMETERS holding its version 2 member.</summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        public struct CreateVirtualDiskParameters
        {
            public CreateVirtualDiskVersion version;
            public CreateVirtualDiskParametersV2 version2;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct OpenVirtualDiskParametersV1
        {
            public uint rwDepth;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct OpenVirtualDiskParameters
        {
            public OpenVirtualDiskVersion version;
            public OpenVirtualDiskParametersV1 version1;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct AttachVirtualDiskParameters
        {
            public AttachVirtualDiskVersion version;
            public uint reserved;
        }

        [DllImport("virtdisk.dll", CharSet = CharSet.Unicode)]
        public static extern int CreateVirtualDisk(ref VirtualStorageType VirtualStorageType, string Path, VirtualDiskAccessMask VirtualDiskAccessMask, IntPtr SecurityDescriptor, CreateVirtualDiskFlag Flags, uint ProviderSpecificFlags, ref CreateVirtualDiskParameters Parameters, IntPtr Overlapped, out IntPtr Handle);

        [DllImport("virtdisk.dll", CharSet = CharSet.Unicode)]
        public static extern int OpenVirtualDisk(ref VirtualStorageType VirtualStorageType, string Path, VirtualDiskAccessMask VirtualDiskAccessMask, OpenVirtualDiskFlag Flags, ref OpenVirtualDiskParameters Parameters, ref IntPtr Handle);

        [DllImport("virtdisk.dll", CharSet = CharSet.Unicode)]
        public static extern int AttachVirtualDisk(IntPtr VirtualDiskHandle, IntPtr SecurityDescriptor, AttachVirtualDiskFlag Flags, uint ProviderSpecificFlags, ref AttachVirtualDiskParameters Parameters, IntPtr Overlapped);

        [DllImport("virtdisk.dll", CharSet = CharSet.Unicode)]
        public static extern int DetachVirtualDisk(IntPtr VirtualDiskHandle, DetachVirtualDiskFlag Flags, uint ProviderSpecificFlags);

        [DllImport("virtdisk.dll", CharSet = CharSet.Unicode)]
        public static extern int GetVirtualDiskPhysicalPath(IntPtr VirtualDiskHandle, ref int DiskPathSizeInBytes, StringBuilder DiskPath);

        #endregion
    }
}
