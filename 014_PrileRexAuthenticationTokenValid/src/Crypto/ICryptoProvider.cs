/*
 * Contract for encrypting strings to bytes and decrypting them back with an exposed Key and IV.
 */
namespace PrileRex.Authentication.TokenValidation.Crypto
{
	public interface ICryptoProvider
	{
		byte[] Key { get; }
		byte[] IV { get; }
		byte[] Encrypt(string data);
		string Decrypt(byte[] cipherText);
	}
}
