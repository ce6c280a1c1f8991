using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using PrileRex.Authentication.TokenValidation.Crypto;
using PrileRex.Authentication.TokenValidation.Interfaces;
using static PrileRex.Authentication.AuthProviderDetails.Enumerations;

namespace PrileRex.Authentication.TokenValidation.Validators
{
	/// <summary>
	/// Refuses a token identifier (jti) that was seen before. The identifiers seen are kept,
	/// encrypted, in one file in the given folder, the newest jtiLimit of them when a limit is set.
	/// </summary>
	internal class TokenIdentifierValidator : ITokenIdentifierValidator
	{
		private readonly string _folder;
		private readonly int _jtiLimit;
		private readonly ICryptoProvider _cryptoProvider;

		public TokenIdentifierValidator(AuthProviderType authProviderType, string folder, int jtiLimit, ICryptoProvider cryptoProvider)
		{
			AuthProviderType = authProviderType;
			_folder = folder;
			_jtiLimit = jtiLimit;
			_cryptoProvider = cryptoProvider;
		}

		public AuthProviderType AuthProviderType { get; }

		public Task<bool> IsValidTokenIdentifier(string identifier)
		{
			if (string.IsNullOrEmpty(identifier))
				return Task.FromResult(false);

			Directory.CreateDirectory(_folder);
			var file = Path.Combine(_folder, AuthProviderType + ".jti");
			var identifiers = File.Exists(file) ? _cryptoProvider.Decrypt(File.ReadAllBytes(file)).Split('\n').ToList() : new List<string>();
			if (identifiers.Contains(identifier))
				return Task.FromResult(false);

			identifiers.Add(identifier);
			if (_jtiLimit > 0 && identifiers.Count > _jtiLimit)
				identifiers.RemoveRange(0, identifiers.Count - _jtiLimit);
			File.WriteAllBytes(file, _cryptoProvider.Encrypt(string.Join("\n", identifiers)));
			return Task.FromResult(true);
		}
	}
}
