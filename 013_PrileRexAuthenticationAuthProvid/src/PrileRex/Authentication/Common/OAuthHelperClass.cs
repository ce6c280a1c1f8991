/*
 * Builds random state strings for OAuth requests by drawing bytes from one shared cryptographic
 * random generator.
 */
using System.Security.Cryptography;
using System.Text;
using System;
using System.Linq;

namespace PrileRex.Authentication.Common
{
    internal static class OAuthHelperClass
    {

        static RNGCryptoServiceProvider rngCryptoProvider = new RNGCryptoServiceProvider();
        /// <summary>
        /// A length of zero throws ArgumentOutOfRangeException; a negative length skips the loop
        /// and returns an empty string.
        /// </summary>
        public static string GenerateOAuthStateParameter(int length)
        {
            string availableChars = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz1234567890,._-";
            if (length == 0)
            {
                throw new ArgumentOutOfRangeException("Password length cannot be zero");
            }
            else
            {
                StringBuilder passwordBuilder = new StringBuilder();
                for (int i = 0; i < length; i++)
                {
                    passwordBuilder = passwordBuilder.Append(GenerateChar(availableChars));
                }
                return passwordBuilder.ToString();
            }
        }
        private static char GenerateChar(string availableChars)
        {
            char selectedChar;
            do
            {
                byte[] randomBytes = new byte[1];
                rngCryptoProvider.GetBytes(randomBytes);
                // Each byte (0-255) is kept only if it is one of the 66 allowed characters,
                // otherwise another is drawn, so every allowed character is equally likely and
                // about 26% of draws are accepted.
                selectedChar = (char)randomBytes[0];
            } while (availableChars.Any(x => x == selectedChar) == false);

            return selectedChar;
        }
    }
}
