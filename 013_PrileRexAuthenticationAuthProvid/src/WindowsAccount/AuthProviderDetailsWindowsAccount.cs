using System.Collections.Generic;

namespace PrileRex.Authentication.AuthProviderDetails.WindowsAccount
{
    /// <summary>
    /// A class to represent Windows Account Details
    /// </summary>
    public class AuthProviderDetailsWindowsAccount
    {
        /// <summary>
        /// A comma seperated list of groups the user should be part of. Unsupported characters in the list are CASE_INSENSITIVE:
        /// 1). / 
        /// <returns>Optional</returns>
        /// </summary>
        public List<string> GroupAuthorisation { get; set; }

        /// <summary>
        /// A boolean indicating if the SIDs in the user attributes should be translated into User and Group Names
        /// <returns>Optional</returns>
        /// </summary>
        public bool TransateSIDs { get; set; }
    }
}
