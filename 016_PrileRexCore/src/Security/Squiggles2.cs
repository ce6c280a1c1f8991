using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Security.Cryptography;

namespace PrileRex.Core.Security
{
    /// <summary>
    /// Static helpers for string-level cryptography: AES keys serialised to a single Base64 string,
    /// AES and RSA encryption of text to Base64, and PBKDF2 salted hashes stored as Base64 of salt
    /// followed by hash.
    /// </summary>
    public static class Squiggles2
    {
        /// <summary>
        /// Joins the key, IV, sizes, mode and padding with commas and Base64-encodes the whole
        /// ASCII line. For example, a 256-bit CBC key gives "keyB64,ivB64,256,128,128,CBC,PKCS7"
        /// before the outer encoding. Base64 and these enum names contain no commas, so
        /// SymDeserialiseKey can split on commas to recover the seven fields.
        /// </summary>
        public static string SymSerialiseKey(AesCryptoServiceProvider key)
        {
            return Convert.ToBase64String(Encoding.ASCII.GetBytes(string.Format(
                "{0},{1},{2},{3},{4},{5},{6}",
                Convert.ToBase64String(key.Key),
                Convert.ToBase64String(key.IV),
                key.KeySize,
                key.FeedbackSize,
                key.BlockSize,
                key.Mode.ToString(),
                key.Padding.ToString()
            )));
        }

        /// <summary>
        /// Reverses SymSerialiseKey. It throws on empty input and on any field count other than
        /// seven. Bad Base64, numbers or enum names throw from the library parsers instead.
        /// </summary>
        public static AesCryptoServiceProvider SymDeserialiseKey(string key)
        {
            if (string.IsNullOrEmpty(key))
            {
                throw new Exception("Invalid key");
            }

            string[] comps = Encoding.ASCII.GetString(Convert.FromBase64String(key)).Split(
                new []{ ',' }, StringSplitOptions.RemoveEmptyEntries
            );

            if (comps.Length != 7)
            {
                throw new Exception("Invalid key");
            }

            // Key and IV are assigned after the size properties because setting KeySize clears the
            // current key and setting BlockSize clears the current IV on a symmetric algorithm.
            // Assigning Key or IV first would discard them.
            return new AesCryptoServiceProvider()
            {
                KeySize = Convert.ToInt32(comps[2]),
                FeedbackSize = Convert.ToInt32(comps[3]),
                BlockSize = Convert.ToInt32(comps[4]),
                Mode = (CipherMode)Enum.Parse(typeof(CipherMode), comps[5]),
                Padding = (PaddingMode)Enum.Parse(typeof(PaddingMode), comps[6]),
                Key = Convert.FromBase64String(comps[0]),
                IV = Convert.FromBase64String(comps[1])
            };
        }

        /// <summary>
        /// The string-key overloads parse the serialised key on every call and default to ASCII
        /// text, where characters outside ASCII cannot round-trip.
        /// </summary>
        public static string SymDecrypt(string data, string key)
        {
            return SymDecrypt(data, SymDeserialiseKey(key), Encoding.ASCII);
        }

        public static string SymDecrypt(string data, string key, Encoding encoding)
        {
            return SymDecrypt(data, SymDeserialiseKey(key), encoding);
        }

        public static string SymDecrypt(string data, AesCryptoServiceProvider csp)
        {
            return SymDecrypt(data, csp, Encoding.ASCII);
        }

        /// <summary>
        /// Streams the Base64-decoded ciphertext through a decrypting CryptoStream into memory. The
        /// caller's encoding then turns the plaintext bytes into a string, so it must match the
        /// encoding used by SymEncrypt.
        /// </summary>
        public static string SymDecrypt(string data, AesCryptoServiceProvider csp, Encoding encoding)
        {
            using (MemoryStream memStream = new MemoryStream())
            {
                using (CryptoStream crypStream = new CryptoStream(memStream, csp.CreateDecryptor(), CryptoStreamMode.Write))
                {
                    byte[] buffer = Convert.FromBase64String(data);
                    crypStream.Write(buffer, 0, buffer.Length);
                    // FlushFinalBlock processes the last block and strips padding, so it must run
                    // before the memory stream is read. Without it the tail of the plaintext would
                    // be missing.
                    crypStream.FlushFinalBlock();
                    return encoding.GetString(memStream.ToArray());
                }
            }
        }

        public static string SymEncrypt(string data, string key)
        {
            return SymEncrypt(data, SymDeserialiseKey(key), Encoding.ASCII);
        }

        public static string SymEncrypt(string data, string key, Encoding encoding)
        {
            return SymEncrypt(data, SymDeserialiseKey(key), encoding);
        }

        public static string SymEncrypt(string data, AesCryptoServiceProvider csp)
        {
            return SymEncrypt(data, csp, Encoding.ASCII);
        }

        /// <summary>
        /// Mirrors SymDecrypt: the text is encoded to bytes, encrypted with the provider's current
        /// key and IV, and returned as Base64. The same provider settings must be used to decrypt.
        /// </summary>
        public static string SymEncrypt(string data, AesCryptoServiceProvider csp, Encoding encoding)
        {
            using (MemoryStream memStream = new MemoryStream())
            {
                using (CryptoStream crypStream = new CryptoStream(memStream, csp.CreateEncryptor(), CryptoStreamMode.Write))
                {
                    byte[] buffer = encoding.GetBytes(data);
                    crypStream.Write(buffer, 0, buffer.Length);
                    // The final padded block is only written to memStream once this flush runs, so
                    // ToArray must come after it.
                    crypStream.FlushFinalBlock();
                    return Convert.ToBase64String(memStream.ToArray());
                }
            }
        }

        /// <summary>
        /// The key string is a Base64 CSP key blob. Decryption needs a blob that includes the
        /// private key.
        /// </summary>
        public static string AsymDecrypt(string data, string key)
        {
            RSACryptoServiceProvider rsa = new RSACryptoServiceProvider();
            rsa.ImportCspBlob(Convert.FromBase64String(key));
            return AsymDecrypt(data, rsa);
        }

        public static string AsymDecrypt(string data, RSACryptoServiceProvider rsa)
        {
            // The true argument selects OAEP padding, so the ciphertext must have come from
            // AsymEncrypt or another OAEP encryption with this key pair.
            byte[] buffer = rsa.Decrypt(Convert.FromBase64String(data), true);
            return Encoding.ASCII.GetString(buffer);
        }

        /// <summary>
        /// A public-only blob is enough to encrypt.
        /// </summary>
        public static string AsymEncrypt(string data, string key)
        {
            RSACryptoServiceProvider rsa = new RSACryptoServiceProvider();
            rsa.ImportCspBlob(Convert.FromBase64String(key));
            return AsymEncrypt(data, rsa);
        }

        public static string AsymEncrypt(string data, RSACryptoServiceProvider rsa)
        {
            // With OAEP (SHA-1) the plaintext can be at most the modulus size minus 42 bytes; a
            // 2048-bit key allows 256 - 42 = 214 ASCII characters, and longer input throws.
            return Convert.ToBase64String(rsa.Encrypt(Encoding.ASCII.GetBytes(data), true));
        }

        public static string GenerateHashWithSalt(string data)
        {
            return GenerateHashWithSalt(data, 10000);
        }

        /// <summary>
        /// Derives a 20-byte PBKDF2 hash (Rfc2898DeriveBytes) from the text using a fresh 20-byte
        /// random salt. It returns Base64 of the 40-byte salt-then-hash buffer, which is 56
        /// characters. Null or empty input returns null rather than throwing.
        /// </summary>
        public static string GenerateHashWithSalt(string data, int iterations)
        {
            if (string.IsNullOrEmpty(data))
            {
                return null;
            }

            if (data.Length < 1)
            {
                return null;
            }

            byte[] salt = new byte[20];
            byte[] hash = new byte[20];
            byte[] result = new byte[40];

            try
            {
                using (RNGCryptoServiceProvider rng = new RNGCryptoServiceProvider())
                {
                    rng.GetBytes(salt);

                    using (Rfc2898DeriveBytes derive = new Rfc2898DeriveBytes(data, salt, iterations))
                    {
                        hash = derive.GetBytes(20);
                        Buffer.BlockCopy(salt, 0, result, 0, 20);
                        Buffer.BlockCopy(hash, 0, result, 20, 20);
                    }
                }

                // The Base64 string is built before the finally block runs, so clearing the
                // buffers afterwards does not affect the returned value.
                return Convert.ToBase64String(result);
            }
            finally
            {
                if (salt != null)
                {
                    Array.Clear(salt, 0, salt.Length);
                }

                if (hash != null)
                {
                    Array.Clear(hash, 0, hash.Length);
                }

                if (result != null)
                {
                    Array.Clear(result, 0, result.Length);
                }
            }
        }

        public static string GenerateHashWithSalt(string data, byte[] salt)
        {
            return GenerateHashWithSalt(data, salt, 10000);
        }

        /// <summary>
        /// Same layout as the random-salt overload, but with the caller's salt. The salt must be at
        /// least 20 bytes, or the copy throws. Only its first 20 bytes are stored, while PBKDF2
        /// uses the whole array.
        /// </summary>
        public static string GenerateHashWithSalt(string data, byte[] salt, int iterations)
        {
            if (string.IsNullOrEmpty(data))
            {
                return null;
            }

            if (data.Length < 1)
            {
                return null;
            }

            byte[] hash = new byte[20];
            byte[] result = new byte[40];

            try
            {
                using (Rfc2898DeriveBytes derive = new Rfc2898DeriveBytes(data, salt, iterations))
                {
                    hash = derive.GetBytes(20);
                    Buffer.BlockCopy(salt, 0, result, 0, 20);
                    Buffer.BlockCopy(hash, 0, result, 20, 20);
                }

                return Convert.ToBase64String(result);
            }
            finally
            {
                if (hash != null)
                {
                    Array.Clear(hash, 0, hash.Length);
                }

                if (result != null)
                {
                    Array.Clear(result, 0, result.Length);
                }
            }
        }

        public static bool CompareHashWithSalt(string hash, string data)
        {
            return CompareHashWithSalt(hash, data, 10000);
        }

        /// <summary>
        /// Verifies text against a value from GenerateHashWithSalt. It reads the salt from the
        /// first 20 decoded bytes and re-derives with the same iterations, which must equal those
        /// used when hashing, or the result is false. Null or empty arguments and strings under 40
        /// characters return false; invalid Base64 throws.
        /// </summary>
        public static bool CompareHashWithSalt(string hash, string data, int iterations)
        {
            if (string.IsNullOrEmpty(hash) || string.IsNullOrEmpty(data))
            {
                return false;
            }

            if (hash.Length < 40 || data.Length < 1)
            {
                return false;
            }

            byte[] salt = new byte[20];
            byte[] origHash = new byte[20];
            byte[] origHashBits = Convert.FromBase64String(hash);

            try
            {
                // Decoded bytes 0 to 19 are the salt and bytes 20 to 39 are the stored hash,
                // matching the order written at hashing time.
                Buffer.BlockCopy(origHashBits, 0, salt, 0, 20);
                Buffer.BlockCopy(origHashBits, 20, origHash, 0, 20);

                using (Rfc2898DeriveBytes derive = new Rfc2898DeriveBytes(data, salt, iterations))
                {
                    byte[] newHash = derive.GetBytes(20);

                    if (newHash != null && newHash.SequenceEqual(origHash))
                    {
                        return true;
                    }
                }

                return false;
            }
            finally
            {
                if (salt != null)
                {
                    Array.Clear(salt, 0, salt.Length);
                }

                if (origHash != null)
                {
                    Array.Clear(origHash, 0, origHash.Length);
                }

                if (origHashBits != null)
                {
                    Array.Clear(origHashBits, 0, origHashBits.Length);
                }
            }
        }

        public static bool CompareHashWithSalt(string hash, string data, byte[] salt)
        {
            return CompareHashWithSalt(hash, data, salt, 10000);
        }

        /// <summary>
        /// Like the overload above, but it first requires the caller's salt to equal the embedded
        /// 20-byte salt. The check is element-wise and includes length, so a salt of any other
        /// length always returns false. This lets a caller also bind the hash to a salt kept
        /// elsewhere.
        /// </summary>
        public static bool CompareHashWithSalt(string hash, string data, byte[] salt, int iterations)
        {
            if (string.IsNullOrEmpty(hash) || string.IsNullOrEmpty(data))
            {
                return false;
            }

            if (hash.Length < 40 || data.Length < 1)
            {
                return false;
            }

            byte[] oldSalt = new byte[20];
            byte[] origHash = new byte[20];
            byte[] origHashBits = Convert.FromBase64String(hash);

            try
            {
                Buffer.BlockCopy(origHashBits, 0, oldSalt, 0, 20);
                Buffer.BlockCopy(origHashBits, 20, origHash, 0, 20);

                // On a salt mismatch it returns false without running the key derivation.
                if (!salt.SequenceEqual(oldSalt))
                {
                    return false;
                }

                using (Rfc2898DeriveBytes derive = new Rfc2898DeriveBytes(data, salt, iterations))
                {
                    byte[] newHash = derive.GetBytes(20);

                    if (newHash != null && newHash.SequenceEqual(origHash))
                    {
                        return true;
                    }
                }

                return false;
            }
            finally
            {
                if (oldSalt != null)
                {
                    Array.Clear(oldSalt, 0, oldSalt.Length);
                }

                if (origHash != null)
                {
                    Array.Clear(origHash, 0, origHash.Length);
                }

                if (origHashBits != null)
                {
                    Array.Clear(origHashBits, 0, origHashBits.Length);
                }
            }
        }
    }
}
