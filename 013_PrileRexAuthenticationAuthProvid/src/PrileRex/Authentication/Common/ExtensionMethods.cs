/*
 * Provides string helpers used across the authentication code: a JSON shape check, three base64url
 * conversions, a SHA-256 hash, substring helpers that clamp their bounds, and JSON deserialization
 * with shared options. The helpers are independent of each other; only FromBase64UrlToBase64 calls
 * the private character check.
 */
using System;
using System.Linq;
using System.Text;
using System.Text.Json;
using System.Text.Json.Serialization;

namespace PrileRex.Authentication.Common
{
    internal static class ExtensionMethods
    {
        /// <summary>
        /// A null naming policy means C# property names are matched as written unless
        /// JsonPropertyName overrides them; the null-ignore condition only affects writing, so it
        /// has no effect in Deserialize.
        /// </summary>
        private static JsonSerializerOptions defaultSerializerSettings = new JsonSerializerOptions
        {
            DefaultIgnoreCondition = JsonIgnoreCondition.WhenWritingNull,
            PropertyNamingPolicy = null
        };

        public static bool IsValidJson(this string value)
        {
            if (string.IsNullOrWhiteSpace(value))
                return false;
            value = value.Trim();

            // The bracket test rejects scalars such as a bare number or quoted string before any
            // parsing is attempted.
            if ((value.StartsWith("{") && value.EndsWith("}")) || //For object
                (value.StartsWith("[") && value.EndsWith("]"))) //For array
            {
                try
                {
                    JsonDocument.Parse(value);
                    return true;
                }
                catch
                {
                    return false;
                }
            }
            else
            {
                return false;
            }

        }
        public static bool FromBase64UrlToBase64(this string value, out string strBase64Encoded)
        {
            strBase64Encoded = string.Empty;
            if (value == null || value.Length == 0 || value.Contains(' ') || value.Contains('\t') || value.Contains('\r') || value.Contains('\n'))
            {
                return false;
            }

            // For example "ab-_" becomes "ab+/"; a 3-character input then gets one '=' and a
            // 2-character one two, while a 5-character one gets three and Convert.FromBase64String
            // throws FormatException.
            strBase64Encoded = value.Replace("-", "+").Replace("_", "/");

            var mod4 = strBase64Encoded.Length % 4;
            if (mod4 > 0)
            {
                strBase64Encoded += new string('=', 4 - mod4);
            }

            for (int i = 0; i <= strBase64Encoded.Length - 1; i++)
            {
                if (!IsValidBase64Char(strBase64Encoded[i]))
                {
                    return false;
                }
            }

            // On success the out value holds the decoded bytes read as UTF-8 text, not a base64
            // string.
            strBase64Encoded = Encoding.UTF8.GetString(Convert.FromBase64String(strBase64Encoded));
            return true;
        }

        private static bool IsValidBase64Char(char value)
        {
            if ((value >= '0' && value <= '9') || (value >= 'A' && value <= 'Z') || (value >= 'a' && value <= 'z') || value == '=' || value == '+' || value == '/')
            {
                return true;
            }
            return false;
        }

        public static byte[] DecodeBase64Url(this string value)
        {
            if (string.IsNullOrEmpty(value))
                throw new ArgumentNullException(nameof(value));

            // Padding is added before the character swap; a length with remainder 1 cannot come
            // from whole bytes and is rejected, so "abcde" throws while "abcdef" gets "==".
            switch (value.Length % 4)
            {
                case 0: break;
                case 2: value += "=="; break;
                case 3: value += "="; break;
                default: throw new System.IO.InvalidDataException("Illegal base64url string.");
            }

            return Convert.FromBase64String(value.Replace('-', '+').Replace('_', '/'));
        }

        public static string FromBase64ToBase64Url(this string value)
        {
            value = value.Split('=')[0]; // Remove any trailing '='s
            value = value.Replace('+', '-'); // 62nd char of encoding
            value = value.Replace('/', '_'); // 63rd char of encoding
            return value;
        }

        public static byte[] ComputeSha256Hash(this string rawData)
        {
            using System.Security.Cryptography.SHA256 sha256Hash = System.Security.Cryptography.SHA256.Create();
            return sha256Hash.ComputeHash(Encoding.UTF8.GetBytes(rawData));
        }


        /// <summary>
        /// Returns at most count trailing characters: "abcdef".Right(2) takes Substring(4, 2) =
        /// "ef", and a count above the length returns the whole string.
        /// </summary>
        public static string Right(this string input, int count)
        {
            return input.Substring(
                Math.Max(input.Length - count, 0),
                Math.Min(count, input.Length));
        }

        public static string Left(this string input, int count)
        {
            return input.Substring(
                0,
                Math.Min(input.Length, count));
        }

        public static string Mid(this string input, int start)
        {
            return input.Substring(Math.Min(start, input.Length));
        }

        /// <summary>
        /// Both bounds are clamped: "abcdef".Mid(4, 5) gives Substring(4, min(5, 2)) = "ef", and a
        /// start past the end gives an empty string.
        /// </summary>
        public static string Mid(this string input, int start, int count)
        {
            return input.Substring(
                Math.Min(start, input.Length),
                Math.Min(count, Math.Max(input.Length - start, 0)));
        }

        public static T Deserialize<T>(this string json)
        {
            return JsonSerializer.Deserialize<T>(json, defaultSerializerSettings);
        }

    }
}
