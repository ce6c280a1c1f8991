/*
 * Creates RSA key pairs, signs data with SHA-256 and derives a key identifier from a modulus, with
 * keys passed between calls as RSAParameters values.
 */
using System.Security.Cryptography;
using System;

namespace PrileRex.Authentication.Common
{
    internal static class RSAHelperClass
    {
        public static void GenerateRSAkeyPair(int keySize, out RSAParameters privateKey, out RSAParameters publicKey)
        {
            using RSACryptoServiceProvider csp = new RSACryptoServiceProvider(keySize);
            privateKey = csp.ExportParameters(true);
            publicKey = csp.ExportParameters(false);

            // No need to use the key in the CSP after this.
            csp.PersistKeyInCsp = false;
        }

        public static string RSASignDataSHA256(byte[] bytesToSign, RSAParameters privateKey)
        {
            byte[] signature;
            using (var RSAalg = new RSACryptoServiceProvider())
            {
                RSAalg.ImportParameters(privateKey);
                // SignData with a hash OID uses PKCS#1 v1.5 padding, and the base64 signature is
                // then converted to unpadded base64url as JWT signatures use.
                signature = RSAalg.SignData(bytesToSign, CryptoConfig.MapNameToOID("SHA256"));
                // No need to use the key in the CSP after this.
                RSAalg.PersistKeyInCsp = false;
            }

            return Convert.ToBase64String(signature).FromBase64ToBase64Url();
        }

        public static string GenerateKidSHA256(byte[] modulus)
        {
            using (var sha256 = SHA256.Create())
            {
                // Produces standard, padded base64: a 32-byte SHA-256 hash becomes 44 characters
                // ending in one '='.
                return Convert.ToBase64String(sha256.ComputeHash(modulus));
            }
        }

    }
}
