/*
 * Holds one authorization token and its expiry: SetToken stores them, ClearToken drops them, and
 * AddToken attaches the token to an HttpClient only while HasTokenExpired reports false.
 */
using System;
using System.Net.Http;

namespace PrileRex.Connector2.StoreFront
{
    class SFToken
    {
        /// <summary>
        /// HasTokenExpired uses its own literal 5.0, not this constant.
        /// </summary>
        internal const double minTokenValidMinutes = 5.0;
        private DateTime _expiryTime;
        private string _token;
        private bool _tokenValid;

        public void AddToken(HttpClient httpClient)
        {
            if (!HasTokenExpired())
            {
                // Added to DefaultRequestHeaders, so the header goes on every later request sent
                // by this client.
                httpClient.DefaultRequestHeaders.Add("Authorization", "CitrixAuth " + _token);
            }
        }

        public void ClearToken()
        {
            _token = null;
            _expiryTime = DateTime.MinValue;
            _tokenValid = false;
        }

        public void SetToken(string token, DateTime tokenExpiry)
        {
            this._expiryTime = tokenExpiry;
            this._token = token;
            this._tokenValid = true;
        }

        public bool HasTokenExpired()
        {
            if (!this._tokenValid)
                return true;
            // The expiry is compared with UtcNow, so it must be a UTC time; a token expiring at
            // 10:04 and checked at 10:00 has 4 minutes left, which is under 5, so it counts as
            // expired.
            return ((this._expiryTime - DateTime.UtcNow).TotalMinutes < 5.0);
        }
    }
}
