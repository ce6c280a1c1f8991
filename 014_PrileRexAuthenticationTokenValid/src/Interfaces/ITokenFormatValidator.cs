/*
 * Contract for checking a token's structure in steps: overall format, Base64Url decoding into
 * header and payload strings, JSON validity and the JOSE header.
 */
namespace PrileRex.Authentication.TokenValidation.Interfaces
{
	public interface ITokenFormatValidator
	{
		bool IsValidFormat();
		bool IsBase64UrlToJson(out string joseString, out string payloadString);
		bool AreTokenPartsValidJson(string joseString, string payloadString);
		bool IsValidJose(string joseString);
	}
}
