/*
 * Encrypts strings to bytes and back with AES-256 in CBC mode with PKCS7 padding, using one Key
 * and IV fixed for the instance. Encrypt and Decrypt set up the provider the same way, so bytes
 * decrypt only on an instance holding the same Key and IV.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using PrileRex.Core.ExtensionMethods;
using PrileRex.Core.Logging;

namespace PrileRex.Authentication.TokenValidation.Crypto
{
	public class AESEncryption : ICryptoProvider
	{
		public byte[] Key { get; }
		public byte[] IV { get; }

		public AESEncryption(byte[] key, byte[] iv)
		{ 
			Key = key; 
			IV = iv;
		}

		public byte[] Encrypt(string data)
		{
			byte[] result;
			using (var aes = new AesCryptoServiceProvider())
			{
				// Empty strings are rejected like null: the error is logged first, then
				// ArgumentNullException is thrown.
				if (data is null || data.Length <= 0)
				{
					var error = "An error has occured in PrileRex.Authentication.Common.AESEncryption.Encrypt() ==> ArgumentNullException(data)";
					Logger.CLogger.Log(error, Core.Logging.LoggingSeverity.Error);
					throw new ArgumentNullException(nameof(data));
				}

				aes.BlockSize = 128;
				aes.KeySize = 256;
				// Key must be 16, 24 or 32 bytes and IV 16 bytes, or these setters throw.
				aes.Key = Key;
				aes.IV = IV;

				aes.Mode = CipherMode.CBC;
				aes.Padding = PaddingMode.PKCS7;

				ICryptoTransform encryptor = aes.CreateEncryptor(aes.Key, aes.IV);

				using (var ms = new MemoryStream())
				{
					using (var cs = new CryptoStream(ms, encryptor, CryptoStreamMode.Write))
					{
						using (var sw = new StreamWriter(cs))
						{
							sw.Write(data);
						}
						// Read only after the writer is disposed, which closes the CryptoStream
						// and flushes the padded final block, so a 5-byte string yields 16 bytes
						// and a 16-byte string yields 32.
						result = ms.ToArray();
					}
				}
			}
			return result;
		}

		public string Decrypt(byte[] cipherText)
		{
			string plaintext = string.Empty;
			if (cipherText is null || cipherText.Length == 0)
			{
				var error = "An error has occured in PrileRex.Authentication.Common.AESEncryption.Dencrypt() ==> ArgumentNullException(cipherText)";
				Logger.CLogger.Log(error, Core.Logging.LoggingSeverity.Error);
				throw new ArgumentNullException(nameof(cipherText));
			}

			using (var aes = new AesCryptoServiceProvider())
			{
				aes.BlockSize = 128;
				aes.KeySize = 256;
				aes.Key = Key;
				aes.IV = IV;

				aes.Mode = CipherMode.CBC;
				aes.Padding = PaddingMode.PKCS7;

				ICryptoTransform decryptor = aes.CreateDecryptor(aes.Key, aes.IV);

				using (var ms = new MemoryStream(cipherText))
				{
					using (var cs = new CryptoStream(ms, decryptor, CryptoStreamMode.Read))
					{
						using (var sr = new StreamReader(cs))
						{
							// A wrong key or IV usually shows up here as a CryptographicException
							// from the padding check.
							plaintext = sr.ReadToEnd();
						}
					}
				}
			}
			return plaintext;
		}
	}
}
