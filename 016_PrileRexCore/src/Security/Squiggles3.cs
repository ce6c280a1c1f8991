using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;
using System.Threading.Tasks;

namespace PrileRex.Core.Security
{
    /// <summary>
    /// Various cryptography helper functions
    /// </summary>
    public static class Squiggles3
    {
        /// <summary>
        /// Create a new RSA object holding a key pair.
        /// Dispose after use.
        /// </summary>
        /// <param name="keySize">RSA Key size, currently only 2048 supported</param>
        /// <returns></returns>
        public static RSA RSACreate(int keySize = 2048)
        {
            // RSA.Create may return a provider that ignores or rejects the requested size, so the
            // size is read back after setting it.
            var rsa = RSA.Create();
            rsa.KeySize = keySize;

            if (rsa.KeySize != keySize)
            {
                // Only RSACryptoServiceProvider is recreated with the size passed to its
                // constructor; any other implementation that did not take the size is returned as
                // it is, so callers cannot assume KeySize equals the argument.
                if (rsa is RSACryptoServiceProvider)
                {
                    // The first instance is disposed before the variable is replaced so its key
                    // handle is not left open.
                    rsa.Dispose();
                    rsa = new RSACryptoServiceProvider(keySize);
                }
            }

            return rsa;
        }


        /// <summary> Generates a full or public key export blob for a CSP key blob
        /// The full export blob is base64 encoded into single line ASCII and formatted as the following
        /// Modulus.Exponent.P.Q.DP.DQ.InverseQ.D
        ///  
        /// or a public export blob
        /// Modulus.Exponent
        /// </summary>
        /// <param name="blob"></param>
        /// <returns></returns>
        public static byte[] ExportRSAKeyFromCspBlob(string blob)
        {
            // The blob decides whether private parts exist: a public-only CSP blob yields the
            // two-field export, a full blob the eight-field export.
            var rsa = new RSACryptoServiceProvider();
            rsa.ImportCspBlob(Convert.FromBase64String(blob));
            return ExportRSAKey(rsa, !rsa.PublicOnly);

        }

        /// <summary> Generates a public or full key export blob
        /// The full export blob is base64 encoded into single line ASCII and formatted as the following
        /// Modulus.Exponent.P.Q.DP.DQ.InverseQ.D
        ///  
        /// or a public export blob
        /// Modulus.Exponent
        /// </summary>
        /// <param name="rsa"></param>
        /// <param name="includePrivateParameters"></param>
        /// <returns></returns>
        public static byte[] ExportRSAKey(RSA rsa, bool includePrivateParameters)
        {
            // ExportParameters with true throws when the key holds only the public half, so
            // includePrivateParameters must match the key.
            var parms = rsa.ExportParameters(includePrivateParameters);

            // Standard base64 never contains '.', which is why a dot can separate the fields and
            // RSACreate(byte[]) can split on it.
            var sb = Convert.ToBase64String(parms.Modulus); // Base64
            sb += "." + Convert.ToBase64String(parms.Exponent);

            if (includePrivateParameters)
            {
                // The field order P, Q, DP, DQ, InverseQ, D must stay in step with the indexes 2
                // to 7 read back in RSACreate(byte[]).
                sb += "." + Convert.ToBase64String(parms.P);
                sb += "." + Convert.ToBase64String(parms.Q);
                sb += "." + Convert.ToBase64String(parms.DP);
                sb += "." + Convert.ToBase64String(parms.DQ);
                sb += "." + Convert.ToBase64String(parms.InverseQ);
                sb += "." + Convert.ToBase64String(parms.D);
            }

            // Output is ASCII bytes of the dotted string, not raw key material; a 2048-bit public
            // export is roughly 344 modulus characters plus "." plus the exponent text.
            return Encoding.UTF8.GetBytes(sb);
        }


        /// <summary>
        /// Create a new RSA object holding a full or public key.
        /// Dispose after use.
        /// </summary>
        /// <param name="keyData">Key data formatted as either a single line export blob</param>
        /// <returns></returns>
        public static RSA RSACreate(byte[] keyData)
        {
            // Reads the dotted format written by ExportRSAKey: two fields for a public key, eight
            // for a full key pair.
            var modExp = Encoding.UTF8.GetString(keyData).Split('.');

            // Any other field count, including an empty input that splits into a single field, is
            // rejected before building the XML.
            if (modExp.Length != 2 && modExp.Length != 8)
            {
                throw new InvalidDataException();
            }

            // The base64 fields are placed unchanged into the RSAKeyValue XML layout, which also
            // expects base64, so no decoding happens here.
            var key = "<RSAKeyValue>";
            key += "<Modulus>" + modExp[0] + "</Modulus>";
            key += "<Exponent>" + modExp[1] + "</Exponent>";

            // Tag names and their order must match the indexes written by ExportRSAKey.
            if (modExp.Length == 8)
            {
                key += "<P>" + modExp[2] + "</P>";
                key += "<Q>" + modExp[3] + "</Q>";
                key += "<DP>" + modExp[4] + "</DP>";
                key += "<DQ>" + modExp[5] + "</DQ>";
                key += "<InverseQ>" + modExp[6] + "</InverseQ>";
                key += "<D>" + modExp[7] + "</D>";
            }

            key += "</RSAKeyValue>";

            var rsa = RSA.Create();
            // FromXmlString throws if a field is not valid base64 or the values do not form a
            // usable key.
            rsa.FromXmlString(key);

            return rsa;
        }

        /// <summary>
        /// Create a new RSA object holding a key pair.
        /// XML format can not distinguish between private/public keys so it is assumed full key pair.
        /// Dispose after use.
        /// </summary>
        /// <param name="xmlKey">Key data formatted as XML</param>
        /// <returns></returns>
        public static RSA RSACreate(string xmlKey)
        {
            var rsa = RSA.Create();
            // The caller owns the returned object and must dispose it; the XML is not checked here
            // beyond what FromXmlString enforces.
            rsa.FromXmlString(xmlKey);

            return rsa;
        }

        /// <summary>
        /// Create a new RSA object holding a public/private key.
        /// Dispose after use.
        /// </summary>
        /// <param name="rsaParams">Key data contained in a RSAParameters object</param>
        /// <returns></returns>
        public static RSA RSACreate(RSAParameters rsaParams)
        {
            var rsa = RSA.Create();
            rsa.ImportParameters(rsaParams);

            return rsa;
        }

        /// <summary>
        /// Asymmetric decryption using private key
        /// </summary>
        /// <param name="data">encrypted data</param>
        /// <param name="privateKeyXML">RSA private key in XML format</param>
        /// <returns>decrypted data</returns>
        public static byte[] AsymDecrypt(byte[] data, string privateKeyXML)
        {
            using (var rsa = RSA.Create())
            {
                rsa.FromXmlString(privateKeyXML);
                return AsymDecrypt(data, rsa);
            }
        }

        /// <summary>
        /// Asymmetric decryption using private key parameters
        /// </summary>
        /// <param name="data">encrypted data</param>
        /// <param name="rsaParams">RSA private key parameters</param>
        /// <returns>decrypted data</returns>
        public static byte[] AsymDecrypt(byte[] data, RSAParameters rsaParams)
        {
            using (var rsa = RSACreate(rsaParams))
            {
                return AsymDecrypt(data, rsa);
            }
        }

        /// <summary>
        /// Asymmetric decryption using private key RSA object
        /// </summary>
        /// <param name="data">encrypted data</param>
        /// <param name="rsa">RSA private key</param>
        /// <returns>decrypted data</returns>
        public static byte[] AsymDecrypt(byte[] data, RSA rsa)
        {
            // OAEP with SHA-1 padding must match AsymEncrypt; data encrypted with another padding
            // fails to decrypt here.
            var result = rsa.Decrypt(data, RSAEncryptionPadding.OaepSHA1);

            return result;
        }

        /// <summary>
        /// Asymmetric encryption using public key in XML format.
        /// </summary>
        /// <param name="data">data to encrypt</param>
        /// <param name="publicKeyXML">RSA public key in XML</param>
        /// <returns>encrypted data</returns>
        public static byte[] AsymEncrypt(byte[] data, string publicKeyXML)
        {
            using (var rsa = RSACreate(publicKeyXML))
            {
                return AsymEncrypt(data, rsa);
            }
        }

        /// <summary>
        /// Asymmetric encryption using RSA parameters.
        /// </summary>
        /// <param name="data">data to encrypt</param>
        /// <param name="rsaParams">RSA parameter</param>
        /// <returns>encrypted data</returns>
        public static byte[] AsymEncrypt(byte[] data, RSAParameters rsaParams)
        {
            using (var rsa = RSACreate(rsaParams))
            {
                return AsymEncrypt(data, rsa);
            }
        }

        /// <summary>
        /// Asymmetric encryption using RSA object.
        /// </summary>
        /// <param name="data">data to encrypt</param>
        /// <param name="rsa">RSA key</param>
        /// <returns>encrypted data</returns>
        public static byte[] AsymEncrypt(byte[] data, RSA rsa)
        {
            // The plaintext must be shorter than the modulus minus the OAEP overhead: with a
            // 2048-bit key and SHA-1 that is 256 - 42 = 214 bytes, so a 32-byte AES key fits.
            var result = rsa.Encrypt(data, RSAEncryptionPadding.OaepSHA1);

            return result;
        }

        /// <summary>
        /// Creates a new instance of a symmetric algorithm with a new key and secure random IV.
        /// Use for both symmetric encryption and decryption.
        /// Dispose after use.
        /// </summary>
        /// <returns></returns>
        public static Aes AesCreate()
        {
            // Defaults are AES-256, CBC and PKCS7; the decrypting side must use the same mode and
            // padding.
            return AesCreate(256, CipherMode.CBC, PaddingMode.PKCS7);
        }

        /// <summary>
        /// Creates a new instance of a symmetric algorithm with a new key and secure random IV.
        /// Use for both symmetric encryption and decryption.
        /// Dispose after use.
        /// </summary>
        /// <param name="keySize">Key size, 128, 192 or 256</param>
        /// <returns></returns>
        public static Aes AesCreate(int keySize)
        {
            return AesCreate(keySize, CipherMode.CBC, PaddingMode.PKCS7);
        }

        /// <summary>
        /// Creates a new instance of a symmetric algorithm with a provided key.
        /// Use for both symmetric encryption and decryption.
        /// Dispose after use.
        /// </summary>
        /// <param name="key"></param>
        /// <returns>Instance of a symmetric type</returns>
        public static Aes AesCreate(byte[] key)
        {
            return AesCreate(key, CipherMode.CBC, PaddingMode.PKCS7);
        }

        /// <summary>
        /// Creates a new instance of a symmetric algorithm with a new key and secure random IV.
        /// Use for both symmetric encryption and decryption.
        /// Dispose after use.
        /// </summary>
        /// <param name="keySize">Key size, 128, 192 or 256</param>
        /// <param name="cipherMode">Cipher mode, e.g. CBC</param>
        /// <param name="paddingMode">Padding mode, e.g. PKCS7</param>
        /// <returns></returns>
        public static Aes AesCreate(int keySize, CipherMode cipherMode, PaddingMode paddingMode)
        {
            var csp = Aes.Create();
            csp.KeySize = keySize;
            csp.Mode = cipherMode;
            csp.Padding = paddingMode;

            // A fresh random key is generated after KeySize is set so the key has the requested
            // length.
            csp.GenerateKey();
            // This IV is replaced on every SymEncrypt call, so it is not what protects the
            // ciphertext.
            csp.GenerateIV();

            return csp;
        }

        /// <summary>
        /// Creates a new instance of a symmetric algorithm with a provided key.
        /// Use for both symmetric encryption and decryption.
        /// Dispose after use.
        /// </summary>
        /// <param name="key"></param>
        /// <param name="cipherMode">Cipher mode, e.g. CBC</param>
        /// <param name="paddingMode">Padding mode, e.g. PKCS7</param>
        /// <returns>Instance of a symmetric type</returns>
        public static Aes AesCreate(byte[] key, CipherMode cipherMode, PaddingMode paddingMode)
        {
            var csp = Aes.Create();
            // KeySize is taken from the key length: 16, 24 or 32 bytes give 128, 192 or 256 bits;
            // other lengths are rejected by the AES implementation.
            csp.KeySize = key.Length * 8;
            csp.Mode = cipherMode;
            csp.Padding = paddingMode;
            // The IV is left as generated by Aes.Create because SymDecrypt sets it from the first
            // 16 bytes of each message.
            csp.Key = key;

            return csp;
        }

        /// <summary>
        /// Encrypt one block of string data with a symmetric algorithm.
        /// A secure random IV for the symmetric type is generated and prepended to the encrypted data.
        /// </summary>
        /// <param name="data">data to encrypt</param>
        /// <param name="csp">Instance of a symmetric type</param>
        /// <returns>Encrypted data</returns>
        public static byte[] SymEncrypt(string data, Aes csp)
        {
            return SymEncrypt(Encoding.UTF8.GetBytes(data), csp);
        }

        /// <summary>
        /// Encrypt one block of byte[] data with a symmetric algorithm.
        /// A secure random IV for the symmetric type is generated and prepended to the encrypted data.
        /// </summary>
        /// <param name="data">data to encrypt</param>
        /// <param name="csp">Instance of a symmetric type</param>
        /// <returns>Encrypted block</returns>
        public static byte[] SymEncrypt(byte[] data, Aes csp)
        {
            // A new IV per message means the same key and data give a different ciphertext each
            // call; this mutates the shared csp, so one instance must not be used concurrently.
            csp.GenerateIV();  // Needs to be before CreateEncryptor, otherwise we get exceptions on AES provider
            using (var stream = new MemoryStream())
            {

                // The 16-byte IV is written in clear at the start so SymDecrypt can read it back;
                // the layout is IV followed by ciphertext.
                stream.Write(csp.IV, 0, csp.IV.Length);

                using (var cryptoStream = new CryptoStream(stream, csp.CreateEncryptor(), CryptoStreamMode.Write))
                {
                    cryptoStream.Write(data, 0, data.Length);
                    // FlushFinalBlock writes the padding block; reading the stream before this
                    // would drop the last block. With PKCS7 a 5-byte input gives 16 + 16 = 32
                    // bytes out.
                    cryptoStream.FlushFinalBlock();

                    // The array is taken inside the CryptoStream block because disposing the
                    // CryptoStream also closes the MemoryStream.
                    return stream.ToArray();
                }
            }
        }

        /// <summary>
        /// Asynchronously encrypt one block of string data with a symmetric algorithm.
        /// A secure random IV for the symmetric type is generated and prepended to the encrypted data.
        /// </summary>
        /// <param name="data">data to encrypt</param>
        /// <param name="csp">Instance of a symmetric type</param>
        /// <returns>Encrypted data</returns>
        public static Task<byte[]> SymEncryptAsync(string data, Aes csp)
        {
            return SymEncryptAsync(Encoding.UTF8.GetBytes(data), csp);
        }

        /// <summary>
        /// Asynchronously encrypt one block of byte[] data with a symmetric algorithm.
        /// A secure random IV for the symmetric type is generated and prepended to the encrypted data.
        /// </summary>
        /// <param name="data">data to encrypt</param>
        /// <param name="csp">Instance of a symmetric type</param>
        /// <returns>Encrypted block</returns>
        public static async Task<byte[]> SymEncryptAsync(byte[] data, Aes csp)
        {
            // Same IV handling as SymEncrypt; the asynchronous writes do not make sharing one csp
            // across concurrent calls possible.
            csp.GenerateIV();  // Needs to be before CreateEncryptor, otherwise we get exceptions on AES provider
            using (var stream = new MemoryStream())
            {
                await stream.WriteAsync(csp.IV, 0, csp.IV.Length);

                using (var cryptoStream = new CryptoStream(stream, csp.CreateEncryptor(), CryptoStreamMode.Write))
                {
                    await cryptoStream.WriteAsync(data, 0, data.Length);
                    // The final padding block is flushed synchronously; the output layout matches
                    // SymEncrypt byte for byte.
                    cryptoStream.FlushFinalBlock();

                    return stream.ToArray();
                }
            }
        }

        /// <summary>
        /// Decrypt one block of symmetrically encrypted data into a string.
        /// </summary>
        /// <param name="data">encrypted data</param>
        /// <param name="csp">Instance of a symmetric type</param>
        /// <returns>data as a string</returns>
        public static string SymDecryptToString(byte[] data, Aes csp)
        {
            return Encoding.UTF8.GetString(SymDecrypt(data, csp));
        }

        /// <summary>
        /// Decrypt one block of symmetrically encrypted data into a byte[].
        /// </summary>
        /// <param name="data">encrypted data</param>
        /// <param name="csp">Instance of a symmetric type</param>
        /// <returns>decrypted data</returns>
        public static byte[] SymDecrypt(byte[] data, Aes csp)
        {
            // The first 16 bytes are the IV written by SymEncrypt; input shorter than 16 bytes
            // throws in Array.Copy.
            var iv = new byte[16];
            Array.Copy(data, 0, iv, 0, 16);

            // Setting IV on the shared csp changes its state, so concurrent decryptions with one
            // instance would interfere.
            csp.IV = iv;

            using (var stream = new MemoryStream())
            {
                using (var cryptoStream = new CryptoStream(stream, csp.CreateDecryptor(), CryptoStreamMode.Write))
                {
                    // Only the bytes after the IV are ciphertext; a wrong key or corrupted data
                    // usually surfaces as a padding exception at FlushFinalBlock.
                    cryptoStream.Write(data, 16, data.Length - 16); // IV=16
                    cryptoStream.FlushFinalBlock();

                    return stream.ToArray();
                }
            }
        }

        /// <summary>
        /// Asynchronously decrypt one block of symmetrically encrypted data into a string.
        /// </summary>
        /// <param name="data">encrypted data</param>
        /// <param name="csp">Instance of a symmetric type</param>
        /// <returns>data as a string</returns>
        public static async Task<string> SymDecryptToStringAsync(byte[] data, Aes csp)
        {
            return Encoding.UTF8.GetString(await SymDecryptAsync(data, csp));
        }

        /// <summary>
        /// Asynchronously decrypt one block of symmetrically encrypted data into a byte[].
        /// </summary>
        /// <param name="data">encrypted data</param>
        /// <param name="csp">Instance of a symmetric type</param>
        /// <returns>decrypted data</returns>
        public static async Task<byte[]> SymDecryptAsync(byte[] data, Aes csp)
        {
            // Same layout rule as SymDecrypt: the first 16 bytes are the IV.
            var iv = new byte[16];
            Array.Copy(data, 0, iv, 0, 16);

            csp.IV = iv;

            using (var stream = new MemoryStream())
            {
                using (var cryptoStream = new CryptoStream(stream, csp.CreateDecryptor(), CryptoStreamMode.Write))
                {
                    // The offset of 16 skips the IV; the remaining length must be a multiple of
                    // the 16-byte block for CBC.
                    await cryptoStream.WriteAsync(data, 16, data.Length - 16); // IV=16
                    cryptoStream.FlushFinalBlock();

                    return stream.ToArray();
                }
            }
        }

        /// <summary>
        /// Static api to handle encryption with public key. csp and rsaPublicKey are taken as a parameter
        /// </summary>
        /// <param name="data">data to encrypt</param>
        /// <param name="csp">Instance of a symmetric type</param>
        /// <param name="rsaPublicKey">RSA public key used for asymmetric encryption</param>
        /// <returns>Encrypted block</returns>
        public static string SymEncryptWithPublicKey(string data, Aes csp, RSA rsaPublicKey)
        {
            return SymEncryptWithPublicKey(Encoding.UTF8.GetBytes(data), csp, rsaPublicKey);
        }

        /// <summary>
        /// Static api to handle encryption with public key. csp is genetrated inside the method and rsaPublicKey is taken as a parameter
        /// </summary>
        /// <param name="data">data to encrypt</param>
        /// <param name="rsaPublicKey">RSA public key used for asymmetric encryption</param>
        /// <returns>Encrypted block</returns>
        public static string SymEncryptWithPublicKey(string data, RSA rsaPublicKey)
        {
            return SymEncryptWithPublicKey(Encoding.UTF8.GetBytes(data), rsaPublicKey);
        }

        /// <summary>
        /// Static api to handle encryption with public key. csp is genetrated inside the method and rsaPublicKey is taken as a parameter
        /// </summary>
        /// <param name="data">data to encrypt</param>
        /// <param name="rsaPublicKey">RSA public key used for asymmetric encryption</param>
        /// <returns>Encrypted block</returns>
        public static string SymEncryptWithPublicKey(byte[] data, RSA rsaPublicKey)
        {
            // A fresh AES key is generated for this one message and disposed afterwards; only the
            // RSA-wrapped copy leaves the method.
            using (var csp = AesCreate())
            {
                return SymEncryptWithPublicKey(data, csp, rsaPublicKey);
            }
        }

        /// <summary>
        /// Static api to handle encryption with public key. Both csp and rsaPublicKey are taken from the parameters.
        /// The final encrypted text is a combination of both symmetric and asymmetric  encryption.
        /// </summary>
        /// <param name="data">data to encrypt</param>
        /// <param name="csp">Instance of a symmetric type</param>
        /// <param name="rsaPublicKey">RSA public key used for asymmetric encryption</param>
        /// <returns>Encrypted block</returns>
        public static string SymEncryptWithPublicKey(byte[] data, Aes csp, RSA rsaPublicKey)
        {
            // SymEncrypt is called first and replaces the IV of csp; the key stays the same, so
            // wrapping csp.Key afterwards is unaffected.
            var encData = SymEncrypt(data, csp);
            // The format is base64(RSA-wrapped AES key) "." base64(IV plus ciphertext), the
            // two-field layout SymDecryptWithPrivateKey expects.
            return Convert.ToBase64String(AsymEncrypt(csp.Key, rsaPublicKey)) + "." +
            Convert.ToBase64String(encData);
        }

        /// <summary>
        /// Static api to handle encryption with public and private keys. csp and rsaPublicKey are taken as a parameter
        /// </summary>
        /// <param name="data">data to encrypt</param>
        /// <param name="csp">Instance of a symmetric type</param>
        /// <param name="rsaPublicKey">RSA public key used for asymmetric encryption</param>
        /// <param name="rsaPrivateSigningKey">RSA private key used for signing</param>
        /// <returns>Encrypted block</returns>
        public static string SymEncryptWithPublicKeyAndSign(string data, Aes csp, RSA rsaPublicKey, RSA rsaPrivateSigningKey)
        {
            return SymEncryptWithPublicKeyAndSign(Encoding.UTF8.GetBytes(data), csp, rsaPublicKey, rsaPrivateSigningKey);
        }

        /// <summary>
        /// Static api to handle encryption with public and private keys. csp is genetrated inside the method and rsaPublicKey is taken as a parameter
        /// </summary>
        /// <param name="data">data to encrypt</param>
        /// <param name="rsaPublicKey">RSA public key used for asymmetric encryption</param>
        /// <param name="rsaPrivateSigningKey">RSA private key used for signing</param>
        /// <returns>Encrypted block</returns>
        public static string SymEncryptWithPublicKeyAndSign(string data, RSA rsaPublicKey, RSA rsaPrivateSigningKey)
        {
            return SymEncryptWithPublicKeyAndSign(Encoding.UTF8.GetBytes(data), rsaPublicKey, rsaPrivateSigningKey);
        }

        /// <summary>
        /// Static api to handle encryption with public and private keys. csp is genetrated inside the method and rsaPublicKey is taken as a parameter
        /// </summary>
        /// <param name="data">data to encrypt</param>
        /// <param name="rsaPublicKey">RSA public key used for asymmetric encryption</param>
        /// <param name="rsaPrivateSigningKey">RSA private key used for signing</param>
        /// <returns>Encrypted block</returns>
        public static string SymEncryptWithPublicKeyAndSign(byte[] data, RSA rsaPublicKey, RSA rsaPrivateSigningKey)
        {
            using (var csp = AesCreate())
            {
                return SymEncryptWithPublicKeyAndSign(data, csp, rsaPublicKey, rsaPrivateSigningKey);
            }
        }

        /// <summary>
        /// Static api to handle encryption with public and private keys. Both csp and rsaPublicKey are taken from the parameters.
        /// The final encrypted text is a combination of both symmetric and asymmetric  encryption.
        /// </summary>
        /// <param name="data">data to encrypt</param>
        /// <param name="csp">Instance of a symmetric type</param>
        /// <param name="rsaPublicKey">RSA public key used for asymmetric encryption</param>
        /// <param name="rsaPrivateSigningKey">RSA private key used for signing</param>
        /// <returns>Encrypted block</returns>
        public static string SymEncryptWithPublicKeyAndSign(byte[] data, Aes csp, RSA rsaPublicKey, RSA rsaPrivateSigningKey)
        {
            // The signature is over the plaintext, not the ciphertext, so the receiver can verify
            // only after decrypting; SymDecryptWithPrivateKeyAndVerify follows that order.
            byte[] hash = rsaPrivateSigningKey.SignData(data, HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1);

            var encData = SymEncrypt(data, csp);
            var aesKey = AsymEncrypt(csp.Key, rsaPublicKey);

            // Three dot-separated fields in the order key, data, signature;
            // SymDecryptWithPrivateKeyAndVerify reads them by these indexes.
            return Convert.ToBase64String(aesKey) + "." +
                Convert.ToBase64String(encData) + "." +
                Convert.ToBase64String(hash);
        }

        /// <summary>
        /// Static api to handle decryption with private key
        /// </summary>
        /// <param name="data">data to decrypt</param>
        /// <param name="rsaPrivateKey">RSA private key used for asymmetric decryption</param>
        /// <param name="csp">Symmmetric key used to decrypt the payload</param>
        /// <returns>decrypted data string</returns>
        public static string SymDecryptWithPrivateKeyAsString(string data, RSA rsaPrivateKey, out Aes csp)
        {
            return Encoding.UTF8.GetString(SymDecryptWithPrivateKey(data, rsaPrivateKey, out csp));
        }


        /// <summary>
        /// Static api to handle decryption with private key.
        /// Use this method when using smart cards or other encryption where the private key can not be accessed directly
        /// </summary>
        /// <param name="data">data to decrypt</param>
        /// <param name="asymCryptCallback">callback method to decrypt using private key</param>
        /// <param name="csp">Symmmetric key used to decrypt the payload</param>
        /// <returns>decrypted data string</returns>
        public static string SymDecryptWithPrivateKeyAsString(string data, AsymCryptCallback asymCryptCallback, out Aes csp)
        {
            return Encoding.UTF8.GetString(SymDecryptWithPrivateKey(data, asymCryptCallback, out csp));
        }


        /// <summary>
        /// Static api to handle decryption with private keys
        /// </summary>
        /// <param name="data">data to decrypt</param>
        /// <param name="rsaPrivateKey">RSA private key used for asymmetric decryption</param>
        /// <returns>decrypted data as string</returns>
        public static string SymDecryptWithPrivateKeyAsString(string data, RSA rsaPrivateKey)
        {
            return Encoding.UTF8.GetString(SymDecryptWithPrivateKey(data, rsaPrivateKey));
        }

        /// <summary>
        /// Static api to handle decryption with private keys
        /// </summary>
        /// <param name="data">data to decrypt</param>
        /// <param name="asymCryptCallback">callback method to decrypt using private key</param>
        /// <returns>decrypted data as string</returns>
        public static string SymDecryptWithPrivateKeyAsString(string data, AsymCryptCallback asymCryptCallback)
        {
            return Encoding.UTF8.GetString(SymDecryptWithPrivateKey(data, asymCryptCallback));
        }


        /// <summary>
        /// Static api to handle decryption with private keys
        /// </summary>
        /// <param name="data">data to decrypt</param>
        /// <param name="rsaPrivateKey">RSA private key used for asymmetric decryption</param>
        /// <returns>decrypted data</returns>
        public static byte[] SymDecryptWithPrivateKey(string data, RSA rsaPrivateKey)
        {
            // The recovered AES instance is not needed by callers of this overload, so it is
            // disposed here.
            var b = SymDecryptWithPrivateKey(data, rsaPrivateKey, out var csp);
            csp?.Dispose();
            return b;
        }

        /// <summary>
        /// Static api to handle decryption with private keys
        /// </summary>
        /// <param name="data">data to decrypt</param>
        /// <param name="asymCryptCallback">callback method to decrypt using private key</param>
        /// <returns>decrypted data</returns>
        public static byte[] SymDecryptWithPrivateKey(string data, AsymCryptCallback asymCryptCallback)
        {
            var b = SymDecryptWithPrivateKey(data, asymCryptCallback, out var csp);
            csp?.Dispose();
            return b;
        }

        /// <summary>
        /// Static api to handle decryption with private key
        /// Returns the decrypted byte[] and the symmetric key that can be used to encrypt future messages
        /// Use this method if it is needed to encrypt a response message back to the original sender
        /// </summary>
        /// <param name="data">data to decrypt</param>
        /// <param name="rsaPrivateKey">RSA private key used for asymmetric decryption</param>
        /// <param name="csp">Symmmetric key used to decrypt the payload</param>
        /// <returns>decrypted data</returns>
        public static byte[] SymDecryptWithPrivateKey(string data, RSA rsaPrivateKey, out Aes csp)
        {
            // Exactly two fields are required; a three-field signed message is rejected here and
            // must go to SymDecryptWithPrivateKeyAndVerify.
            var splitData = data.Split('.');

            if (splitData.Length != 2)
            {
                throw new ArgumentException("bad input data");
            }

            var aesKey = Convert.FromBase64String(splitData[0]);

            // The RSA step yields the raw AES key bytes, whose length fixes the AES key size in
            // AesCreate(byte[]).
            var key = AsymDecrypt(aesKey, rsaPrivateKey);
            // csp is handed to the caller, who owns it and must dispose it; it can encrypt a reply
            // under the same key.
            csp = AesCreate(key);

            // If SymDecrypt throws here, csp has already been assigned but the caller receives no
            // reference to it.
            return SymDecrypt(Convert.FromBase64String(splitData[1]), csp);
        }

        /// <summary>
        /// Static api to handle decryption with private key
        /// Returns the decrypted byte[] and the symmetric key that can be used to encrypt future messages
        /// Use this method if it is needed to encrypt a response message back to the original sender
        /// Use this method when using smart cards or other encryption where the private key can not be accessed directly
        /// </summary>
        /// <param name="data">data to decrypt</param>
        /// <param name="asymCryptCallback">callback method to decrypt using private key</param>
        /// <param name="csp">Symmmetric key used to decrypt the payload</param>
        /// <returns>decrypted data</returns>
        public static byte[] SymDecryptWithPrivateKey(string data, AsymCryptCallback asymCryptCallback, out Aes csp)
        {
            var splitData = data.Split('.');

            if (splitData.Length != 2)
            {
                throw new ArgumentException("bad input data");
            }

            var aesKey = Convert.FromBase64String(splitData[0]);

            // The callback must return the raw AES key decrypted with the matching OAEP SHA-1
            // padding used by AsymEncrypt.
            var key = asymCryptCallback.Invoke(aesKey);
            csp = AesCreate(key);

            return SymDecrypt(Convert.FromBase64String(splitData[1]), csp);
        }


        /// <summary>
        /// Static api to handle decryption and verification using private and public keys. csp is recovered inside the method.
        /// Use this method when message will be used as string and it will be signed.
        /// </summary>
        /// <param name="data">data to decrypt</param>
        /// <param name="rsaPrivateKey">RSA private key used for asymmetric decryption</param>
        /// <param name="rsaPublicSigningKey">RSA public key used for verifying sign during decryption</param>
        /// <returns></returns>
        public static string SymDecryptWithPrivateKeyAndVerifyAsString(string data, RSA rsaPrivateKey, RSA rsaPublicSigningKey)
        {
            return Encoding.UTF8.GetString(SymDecryptWithPrivateKeyAndVerify(data, rsaPrivateKey, rsaPublicSigningKey));
        }


        /// <summary>
        /// Static api to handle decryption and verification using private and public keys. csp is recovered inside the method.
        /// </summary>
        /// <param name="data">data to decrypt</param>
        /// <param name="rsaPrivateKey">RSA private key used for asymmetric decryption</param>
        /// <param name="rsaPublicSigningKey">RSA public key used for verifying sign during decryption</param>
        /// <returns></returns>
        public static byte[] SymDecryptWithPrivateKeyAndVerify(string data, RSA rsaPrivateKey, RSA rsaPublicSigningKey)
        {
            Aes csp;

            var splitData = data.Split('.');

            if (splitData.Length != 3)
            {
                throw new ArgumentException("bad input data");
            }

            var aesKey = Convert.FromBase64String(splitData[0]);
            // The signature is decoded before any decryption so malformed base64 fails early.
            var hash = Convert.FromBase64String(splitData[2]);
            var key = AsymDecrypt(aesKey, rsaPrivateKey);

            using (csp = AesCreate(key))
            {
                var result = SymDecrypt(Convert.FromBase64String(splitData[1]), csp);
                // Verification uses SHA-256 with PKCS#1 v1.5 padding, which must match the signing
                // side.
                if (!rsaPublicSigningKey.VerifyData(result, hash,
                    HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1))
                {
                    // On failure the decrypted data is discarded and never returned.
                    throw new Exception("Signature not verified");
                }

                return result;
            }
        }


        /// <summary>
        /// Encrypt and sign using symetric key and private signing key. 
        /// rsaPrivateSigningKey is taken as a parameter.
        /// Use this method when signing message as string
        /// </summary>
        /// <param name="data">data to encrypt</param>
        /// <param name="csp">Instance of a symmetric type</param>
        /// <param name="rsaPrivateSigningKey">RSA private key used for signing</param>
        /// <returns></returns>
        public static string SymEncryptAndSign(string data, Aes csp, RSA rsaPrivateSigningKey)
        {
            return SymEncryptAndSign(Encoding.UTF8.GetBytes(data), csp, rsaPrivateSigningKey);
        }


        /// <summary>
        /// Encrypt and sign using symetric key and a signing callback. 
        /// Use this method when singing is done with smart card or other key systems that can not
        /// be accessed directly. Handle the data signing with callback.
        /// </summary>
        /// <param name="data">data to encrypt</param>
        /// <param name="csp">Instance of a symmetric type</param>
        /// <param name="asymCryptCallback">callback method to sign using private key</param>
        /// <returns></returns>
        public static string SymEncryptAndSign(string data, Aes csp, AsymCryptCallback asymCryptCallback)
        {
            return SymEncryptAndSign(Encoding.UTF8.GetBytes(data), csp, asymCryptCallback);
        }


        /// <summary>
        /// Encrypt and sign using symetric key and private signing key. 
        /// rsaPrivateSigningKey is taken as a parameter.
        /// </summary>
        /// <param name="data">data to encrypt</param>
        /// <param name="csp">Instance of a symmetric type</param>
        /// <param name="rsaPrivateSigningKey">RSA private key used for signing</param>
        /// <returns></returns>
        public static string SymEncryptAndSign(byte[] data, Aes csp, RSA rsaPrivateSigningKey)
        {
            // The signature covers the plaintext bytes; the output has two fields, IV plus
            // ciphertext and then signature, with no wrapped key, so both sides must already share
            // csp.
            byte[] hash = rsaPrivateSigningKey.SignData(data, HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1);

            var encData = SymEncrypt(data, csp);
            return Convert.ToBase64String(encData) + "." + Convert.ToBase64String(hash);
        }


        /// <summary>
        /// Encrypt and sign using symetric key and a signing callback. 
        /// Use this method when singing is done with smart card or other key systems that can not
        /// be accessed directly. Handle the data signing with callback.
        /// </summary>
        /// <param name="data">data to encrypt</param>
        /// <param name="csp">Instance of a symmetric type</param>
        /// <param name="asymCryptCallback">callback method to sign using private key</param>
        /// <returns></returns>
        public static string SymEncryptAndSign(byte[] data, Aes csp, AsymCryptCallback asymCryptCallback)
        {
            // The callback must produce a SHA-256 PKCS#1 v1.5 signature over data, because
            // SymDecryptAndVerify checks with exactly those settings.
            byte[] hash = asymCryptCallback.Invoke(data);

            var encData = SymEncrypt(data, csp);
            return Convert.ToBase64String(encData) + "." + Convert.ToBase64String(hash);
        }


        /// <summary>
        /// Utility static api to decrypt and verify using symetric key and public signing key. 
        /// Verifying public key is taken as a parameter.
        /// Use this method when verifying message as string
        /// </summary>
        /// <param name="data"> data to decrypt</param>
        /// <param name="csp">Instance of a symmetric type</param> 
        /// <param name="rsaPublicSigningKey"> RSA public key used for verifying sign during decryption</param>
        /// <returns></returns>
        public static string SymDecryptAndVerifyAsString(string data, Aes csp, RSA rsaPublicSigningKey)
        {
            return Encoding.UTF8.GetString(SymDecryptAndVerify(data, csp, rsaPublicSigningKey));
        }


        /// <summary>
        /// Utility static api to decrypt and verify using symetric key and public signing key. 
        /// Verifying public key is taken as a parameter
        /// </summary>
        /// <param name="data"> data to decrypt</param>
        /// <param name="csp">Instance of a symmetric type</param> 
        /// <param name="rsaPublicSigningKey"> RSA public key used for verifying sign during decryption</param>
        /// <returns></returns>
        public static byte[] SymDecryptAndVerify(string data, Aes csp, RSA rsaPublicSigningKey)
        {
            var splitData = data.Split('.');

            if (splitData.Length != 2)
            {
                throw new ArgumentException("bad input data");
            }

            // Field order here is data first and signature second, unlike the three-field format
            // where the wrapped key comes first.
            var hash = Convert.FromBase64String(splitData[1]);
            var result = SymDecrypt(Convert.FromBase64String(splitData[0]), csp);
            if (!rsaPublicSigningKey.VerifyData(result, hash,
                    HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1))
            {
                throw new Exception("Signature not verified");
            }

            return result;
        }



        /// <summary>
        /// Calculate signature of the raw data and appends it
        /// Use this method when signing message as string
        /// </summary>
        /// <param name="data">data to sign as byte[]</param>
        /// <param name="rsaPrivateSigningKey">RSA private key used for signing</param>
        /// <returns></returns>
        public static string SignData(byte[] data, RSA rsaPrivateSigningKey)
        {
            // The data is only base64 encoded, not encrypted; anyone can read it, the signature
            // only proves origin and integrity.
            byte[] hash = rsaPrivateSigningKey.SignData(data, HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1);

            return Convert.ToBase64String(data) + "." + Convert.ToBase64String(hash);
        }


        /// <summary>
        /// Calculate signature of the raw data and appends it.
        /// Use this method when singing is done with smart card or other key systems that can not
        /// be accessed directly. Handle the data signing with callback.
        /// </summary>
        /// <param name="data">data to sign as byte[]</param>
        /// <param name="asymCryptCallback">callback method to sign using private key</param>
        /// <returns></returns>
        public static string SignData(byte[] data, AsymCryptCallback asymCryptCallback)
        {
            // The callback result is stored as the signature unchanged; VerifyData expects a
            // SHA-256 PKCS#1 v1.5 signature.
            byte[] hash = asymCryptCallback.Invoke(data);

            return Convert.ToBase64String(data) + "." + Convert.ToBase64String(hash);
        }


        /// <summary>
        /// Verifies signature from data signed with the SignData overloads
        /// </summary>
        /// <param name="data">base64 encoded data plus signing info from SignData()</param>
        /// <param name="rsaPublicSigningKey">Public RSA key for verifying signature</param>
        /// <returns></returns>
        public static bool VerifyData(string data, RSA rsaPublicSigningKey)
        {
            return VerifyData(data, rsaPublicSigningKey, out _);
        }


        /// <summary>
        /// Verifies signature from data signed with the SignData overloads
        /// </summary>
        /// <param name="data">base64 encoded data plus signing info from SignData()</param>
        /// <param name="rsaPublicSigningKey">Public RSA key for verifying signature</param>
        /// <param name="verifiedData">decoded raw data. It is only set after data is successfully verified.</param>
        /// <returns></returns>
        public static bool VerifyData(string data, RSA rsaPublicSigningKey, out byte[] verifiedData)
        {
            // Cleared first so a false result or exception never leaves earlier data in the out
            // parameter.
            verifiedData = null;

            var splitData = data.Split('.');

            // A malformed layout throws, while a well-formed message with a bad signature returns
            // false; callers need to handle both.
            if (splitData.Length != 2)
            {
                throw new ArgumentException("bad input data");
            }

            var str = Convert.FromBase64String(splitData[0]);
            var hash = Convert.FromBase64String(splitData[1]);

            if (rsaPublicSigningKey.VerifyData(str, hash,
                HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1))
            {
                verifiedData = str;
                return true;
            }

            return false;
        }


        /// <summary>
        /// Generate a hash of a file and return it as a byte[]
        /// </summary>
        /// <param name="hashAlgorithm">Algorithm used to create the hash</param>
        /// <param name="fileName">File to be hashed</param>
        /// <returns></returns>
        public static byte[] GenerateFileHash(HashAlgorithm hashAlgorithm, string fileName)
        {
            // FileShare.Read lets other readers keep the file open while it is hashed, but blocks
            // writers until the hash is done.
            using (var file = File.Open(fileName, FileMode.Open, FileAccess.Read, FileShare.Read))
            {

                if (hashAlgorithm == HashAlgorithm.MD5)
                {
                    using (var h = MD5.Create())
                    {
                        return h.ComputeHash(file);
                    }
                }

                if (hashAlgorithm == HashAlgorithm.SHA1)
                {
                    using (var h = SHA1.Create())
                    {
                        return h.ComputeHash(file);
                    }
                }

                if (hashAlgorithm == HashAlgorithm.SHA256)
                {
                    using (var h = SHA256.Create())
                    {
                        return h.ComputeHash(file);
                    }
                }

                if (hashAlgorithm == HashAlgorithm.SHA384)
                {
                    using (var h = SHA384.Create())
                    {
                        return h.ComputeHash(file);
                    }
                }

                if (hashAlgorithm == HashAlgorithm.SHA512)
                {
                    using (var h = SHA512.Create())
                    {
                        return h.ComputeHash(file);
                    }
                }

                // Reached for any value outside the enum members, including the unassigned 0.
                throw new Exception("Invalid Hash Algorithm");
            }
        }


        /// <summary>
        /// Generate a hash of a byte[] and return it as a byte[]
        /// </summary>
        /// <param name="hashAlgorithm">Algorithm used to create the hash</param>
        /// <param name="data">byte[] to be hashed</param>
        /// <returns></returns>
        public static byte[] GenerateHash(HashAlgorithm hashAlgorithm, byte[] data)
        {
            byte[] hash;

            if (hashAlgorithm == HashAlgorithm.MD5)
            {
                using (var h = MD5.Create())
                {
                    hash = h.ComputeHash(data);
                }
            }
            else if (hashAlgorithm == HashAlgorithm.SHA1)
            {
                using (var h = SHA1.Create())
                {
                    hash = h.ComputeHash(data);
                }
            }
            else if (hashAlgorithm == HashAlgorithm.SHA256)
            {
                using (var h = SHA256.Create())
                {
                    hash = h.ComputeHash(data);
                }
            }
            else if (hashAlgorithm == HashAlgorithm.SHA384)
            {
                using (var h = SHA384.Create())
                {
                    hash = h.ComputeHash(data);
                }
            }
            else if (hashAlgorithm == HashAlgorithm.SHA512)
            {
                using (var h = SHA512.Create())
                {
                    hash = h.ComputeHash(data);
                }
            }
            else
            {
                throw new Exception("Invalid Hash Algorithm");
            }

            return hash;
        }


        /// <summary>
        /// Values start at 1, so default(HashAlgorithm) is 0 and is rejected by both hash methods.
        /// </summary>
        public enum HashAlgorithm
        {
            MD5 = 1,
            SHA1 = 2,
            SHA256 = 3,
            SHA384 = 4,
            SHA512 = 5,
        }


        /// <summary>
        /// Used both for decrypting a wrapped key and for signing; the expected output depends on
        /// the method it is passed to.
        /// </summary>
        public delegate byte[] AsymCryptCallback(byte[] data);
    }
}
