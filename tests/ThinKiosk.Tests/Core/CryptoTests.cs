using System.Security.Cryptography;
using PrileRex.Core.Security;
using Xunit;

namespace ThinKiosk.Tests.Core
{
    // Squiggles2 and Squiggles3: what is encrypted comes back, what is hashed compares.
    [Collection(CoreCollection.Name)]
    public class CryptoTests
    {
        [Fact]
        public void Squiggles2SymmetricRoundTrip()
        {
            string key;
            using (var aes = new AesCryptoServiceProvider())
            {
                key = Squiggles2.SymSerialiseKey(aes);
            }

            string cipher = Squiggles2.SymEncrypt("P@ssw0rd retained", key);
            Assert.NotEqual("P@ssw0rd retained", cipher);
            Assert.Equal("P@ssw0rd retained", Squiggles2.SymDecrypt(cipher, key));
            // The same key text read back gives the same key.
            Assert.Equal("P@ssw0rd retained", Squiggles2.SymDecrypt(cipher, Squiggles2.SymDeserialiseKey(key)));
        }

        [Fact]
        public void Squiggles2AsymmetricRoundTrip()
        {
            using (var rsa = new RSACryptoServiceProvider(2048))
            {
                string publicKey = System.Convert.ToBase64String(rsa.ExportCspBlob(false));
                string privateKey = System.Convert.ToBase64String(rsa.ExportCspBlob(true));

                string cipher = Squiggles2.AsymEncrypt("session-token", publicKey);
                Assert.Equal("session-token", Squiggles2.AsymDecrypt(cipher, privateKey));
            }
        }

        [Fact]
        public void SaltedHashesCompare()
        {
            string hash = Squiggles.GenerateHashWithSalt("unlock-me");
            Assert.NotEqual(hash, Squiggles.GenerateHashWithSalt("unlock-me")); // a new salt each time
            Assert.True(Squiggles.CompareHashWithSalt(hash, "unlock-me"));
            Assert.False(Squiggles.CompareHashWithSalt(hash, "Unlock-me"));
            Assert.True(Squiggles2.CompareHashWithSalt(hash, "unlock-me"));
            Assert.Null(Squiggles.GenerateHashWithSalt(""));
        }

        [Fact]
        public void Squiggles3HybridEncryptAndSignRoundTrip()
        {
            using (RSA recipient = Squiggles3.RSACreate())
            using (RSA signer = Squiggles3.RSACreate())
            {
                string sealedText = Squiggles3.SymEncryptWithPublicKeyAndSign("device inventory", recipient, signer);
                Assert.Equal("device inventory", Squiggles3.SymDecryptWithPrivateKeyAndVerifyAsString(sealedText, recipient, signer));

                string signature = Squiggles3.SignData(new byte[] { 1, 2, 3 }, signer);
                Assert.True(Squiggles3.VerifyData(signature, signer, out byte[] data));
                Assert.Equal(new byte[] { 1, 2, 3 }, data);
            }
        }
    }
}
