using System;
using System.Linq;

namespace PrileRex.Core.Utils
{
    /// <summary>Checks on the Authenticode results that <see cref="FileDetails"/> gathers.</summary>
    internal static class CertificateHelper
    {
        /// <summary>
        /// Whether the file's signature verified and its signing chain is Microsoft's: the signer
        /// certificate (the first of the primary signature's chain) is issued to a Microsoft name
        /// and the chain ends in a Microsoft root. A file whose check failed or was not run
        /// (SignedResult other than Success, or a CertificateException) is not Microsoft signed.
        /// </summary>
        public static bool IsWindowsSignedBinary(FileDetails file)
        {
            if (file == null || !file.Exists || file.CertificateException != null || file.SignedResult != CertVerifyResult.Success)
            {
                return false;
            }

            var primary = file.Certificates.Where(certificate => certificate.Index == 0).ToList();
            if (primary.Count == 0)
            {
                return false;
            }

            var signer = primary[0];
            var root = primary[primary.Count - 1];
            return StartsWith(signer.IssuedTo, "Microsoft ") && StartsWith(root.IssuedTo, "Microsoft Root ");
        }

        private static bool StartsWith(string text, string prefix)
        {
            return text != null && text.StartsWith(prefix, StringComparison.OrdinalIgnoreCase);
        }
    }
}
