/*
 * Fixed settings for execution protection: a flag to disable file system redirection, two system
 * binaries and four issuer name words named as the Windows root certificate source, the System
 * special folder, and driver path prefixes.
 */
using System;

namespace PrileRex.ExecutionProtection
{
    internal static class Constants
    {
        public const bool DisableFileSystemRedirection = true;

        public const string WindowsRootCertificateSourceFilePrimary = "ntoskrnl.exe";
        public const string WindowsRootCertificateSourceFileSecondary = "wininit.exe";
        public static readonly string[] WindowsRootCertificateIssuedBy = { "Microsoft", "Root", "Certificate", "Authority" };

        public const Environment.SpecialFolder WindowsRootCertificateSourcePath = Environment.SpecialFolder.System;

        public const string DriverFilenamePrefix = "\\??\\";
        public const string DriverFilenamePrefixUNC = "\\??\\unc\\";
        public const string DriverFilenamePrefixSysRoot = "\\systemroot\\";
    }
}
