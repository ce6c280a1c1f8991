using System.DirectoryServices;
using System.Text;

namespace PrileRex.Core.Security
{
    /// <summary>
    /// Provides inline lightweight Ldap services to a system.
    /// </summary>
    public static class Ldap
    {
        /// <summary>
        /// Checks the current validity of the specified username and password within the specified domain. 
        /// </summary>
        /// <param name="username">The username of the user to validate.</param>
        /// <param name="password">The password of the user tos validate.</param>
        /// <param name="domainname">The domain of the user is to be validate against.</param>
        /// <param name="extendederror">A contextual error message.</param>
        /// <param name="secure">Specified whether to bind with TLS encryption.</param>
        /// <returns>True if the credentials are valid.</returns>
        public static bool ValidateCredentials(string username, string password, string domainname
            , out string extendederror, bool secure = false)
        {
            // Both entries are declared outside the try so the finally block can close them on any
            // path.
            DirectoryEntry adsRootDSE = null;
            // This entry is only constructed, never queried; binding happens on the rootDSE read
            // above it.
            DirectoryEntry dirEntry = null;

            // An empty string means the check succeeded, or failed without a mapped message.
            extendederror = "";

            // The finally block releases both directory entries whether the method returns true,
            // false or catches an exception.
            try
            {
                // FastBind skips the object-class lookup, so the bind only has to check the
                // credentials.
                AuthenticationTypes securityType = AuthenticationTypes.Secure | AuthenticationTypes.FastBind;

                // Encryption is added to the existing flags rather than replacing them, so Secure
                // and FastBind still apply.
                if (secure)
                    securityType = AuthenticationTypes.Secure | AuthenticationTypes.Encryption | AuthenticationTypes.FastBind;

                // Reading a property forces a bind, which is what actually tests the credentials.
                adsRootDSE = new DirectoryEntry("LDAP://" + domainname + "/rootDSE", username, password, securityType);

                // This property read is what triggers the bind and throws on bad credentials.
                string ldapNamingContext = (string)adsRootDSE.Properties["defaultNamingContext"].Value;
                // No bind is forced by this line, so it does not test anything further.
                dirEntry = new DirectoryEntry("LDAP://" + domainname + "/" + ldapNamingContext
                    , username, password, securityType);

                // This point is reached only if the rootDSE bind succeeded with the given
                // credentials.
                return true;
            }
            catch (DirectoryServicesCOMException ldapEx)
            {
                // The codes are matched as substrings of the extended message, checked in order;
                // the first match wins.
                if (ldapEx.ExtendedErrorMessage.Contains("773"))
                    extendederror = "You must change password before logging on (773).";
                else if (ldapEx.ExtendedErrorMessage.Contains("525"))
                    extendederror = "Username not found";
                else if (ldapEx.ExtendedErrorMessage.Contains("52e"))
                    extendederror = "Invalid credentials";
                else if (ldapEx.ExtendedErrorMessage.Contains("530"))
                    extendederror = "Not permitted to logon at this time\u200B";
                else if (ldapEx.ExtendedErrorMessage.Contains("531"))
                    extendederror = "Not permitted to logon at this workstation\u200B";
                else if (ldapEx.ExtendedErrorMessage.Contains("532"))
                    extendederror = "Password expired";
                else if (ldapEx.ExtendedErrorMessage.Contains("533"))
                    extendederror = "Account disabled";
                else if (ldapEx.ExtendedErrorMessage.Contains("701"))
                    extendederror = "Account expired";
                else if (ldapEx.ExtendedErrorMessage.Contains("775"))
                    extendederror = "User account is locked";
                else if (ldapEx.InnerException != null)
                    extendederror = ldapEx.InnerException.Message;
                else
                    extendederror = ldapEx.Message;
            }
            catch (System.Runtime.InteropServices.COMException exCom)
            {
                // This constant is a specific server-unavailable HRESULT reported by the directory
                // API.
                if (exCom.ErrorCode == -2147016646)
                    extendederror = "LDAP Server is down, untrusted or uncontactable.";
                else if (exCom.InnerException != null)
                    extendederror = exCom.InnerException.Message;
                else
                    extendederror = exCom.Message;
            }
            catch (System.Exception ex)
            {
                // Any other failure also leaves the method returning false.
                extendederror = ex.Message;
            }
            finally
            {
                // Each entry is closed and disposed in reverse order of creation.
                if (dirEntry != null)
                {
                    // Close releases the bound connection before disposal.
                    dirEntry.Close();
                    // Dispose frees the COM object behind the entry.
                    dirEntry.Dispose();
                    // The reference is cleared once the entry is released.
                    dirEntry = null;
                }

                // The rootDSE entry is released last, since it was created first.
                if (adsRootDSE != null)
                {
                    // Close releases the bound connection before disposal.
                    adsRootDSE.Close();
                    // Dispose frees the COM object behind the entry.
                    adsRootDSE.Dispose();
                    // The reference is cleared once the entry is released.
                    adsRootDSE = null;
                }
            }

            // Reached after any caught exception; success returns inside the try.
            return false;
        }

        /// <summary>
        /// Attempts to change the credentials for a given user.
        /// </summary>
        /// <param name="Username">The username of the user for whom the credentials are to be changed.</param>
        /// <param name="Password">The current password of the given user.</param>
        /// <param name="newPwd">The new password to change the given user to. This must conform to domain password policy.</param>
        /// <param name="adminusername">The username of a user in the domain with authority to change passwords.</param>
        /// <param name="adminpassword">The password of a user in the domain with authority to change passwords.</param>
        /// <param name="extendederror">A contextual error message.</param>
        /// <param name="extendederrorcode">A contextual error code.</param>
        /// <param name="domainname">The domain of the user is to be validate against.</param>
        /// <param name="secure">Specified whether to bind with TLS encryption.</param>
        /// <returns>True if the password was successfully updated.</returns>
        public static bool ChangeUserADPassword(string Username, string Password, string newPwd,
                    string adminusername, string adminpassword, out string extendederror
            , out string extendederrorcode, string domainname, bool secure = false)
        {
            // All directory resources are released in the finally block on every path.
            DirectoryEntry adsRootDSE = null;
            // The domain root entry is bound with the admin credentials.
            DirectoryEntry dirEntry = null;
            // The searcher is declared here so it can be disposed in the finally block.
            DirectorySearcher deSearch = null;
            // The result collection holds unmanaged resources and must be disposed.
            SearchResultCollection results = null;
            // The user entry is what receives the ChangePassword call.
            DirectoryEntry usrDirEntry = null;

            // Both outputs default to empty, meaning no error.
            extendederror = "";
            // The error code is only set for the constraint case.
            extendederrorcode = "";
            // This stays false; success returns directly from the try.
            bool isComplete = false;

            // The finally block releases every directory object on all paths.
            try
            {
                // FastBind is not used here, unlike ValidateCredentials, so the entries are fully
                // bound.
                AuthenticationTypes securityType = AuthenticationTypes.Secure;

                // Encryption is added to Secure when TLS is requested.
                if (secure)
                    securityType = AuthenticationTypes.Secure | AuthenticationTypes.Encryption;

                // This is the admin bind; the user's own credentials are only passed to
                // ChangePassword.
                adsRootDSE = new DirectoryEntry("LDAP://" + domainname + "/rootDSE", adminusername, adminpassword
                    , securityType);

                // Reading the naming context forces the admin bind.
                string ldapNamingContext = (string)adsRootDSE.Properties["defaultNamingContext"].Value;
                // The search root is the domain's default naming context.
                dirEntry = new DirectoryEntry("LDAP://" + domainname + "/" + ldapNamingContext, adminusername
                    , adminpassword, securityType);

                // The searcher searches beneath the domain root entry.
                deSearch = new DirectorySearcher(dirEntry);
                // The value is escaped so that special characters in the username cannot change
                // the filter.
                deSearch.Filter = "sAMAccountName=" + EscapeFilterValue(Username);
                // A subtree search finds the account in any container below the root.
                deSearch.SearchScope = SearchScope.Subtree;
                // Caching is disabled because the results are read only once.
                deSearch.CacheResults = false;

                // FindAll returns a collection that must be disposed, which the finally block
                // does.
                results = deSearch.FindAll();
                // No match means the username does not exist in this domain.
                if (results.Count == 0)
                {
                    // The domain name is included in the message to show where the search ran.
                    extendederror = "User not found in the domain: " + domainname;
                    // The finally block still releases every directory object.
                    return false;
                }

                // If several accounts match, only the first result is used.
                usrDirEntry = results[0].GetDirectoryEntry();
                // A null entry is reported the same way as a missing user.
                if (usrDirEntry == null)
                {
                    // The same message is used as for an empty search result.
                    extendederror = "User not found in the domain: " + domainname;
                    // The finally block still releases every directory object.
                    return false;
                }

                // ChangePassword needs the current password, so it is a user-initiated change
                // rather than an admin reset.
                usrDirEntry.Invoke("ChangePassword", new object[] { Password, newPwd });
                // CommitChanges runs after the invoked change.
                usrDirEntry.CommitChanges();

                // Reaching this line means the change call and the commit both succeeded.
                return true;
            }
            catch (DirectoryServicesCOMException ldapEx)
            {
                // Errors from the bind and search are reported here as bind account errors.
                extendederror = "LDAP BIND ACCOUNT ERROR: " + ldapEx.Message;
            }
            catch (System.Runtime.InteropServices.COMException exCom)
            {
                // Same server-unavailable HRESULT as in ValidateCredentials.
                if (exCom.ErrorCode == -2147016646)
                    extendederror = "LDAP Server is down, untrusted or uncontactable.";
                else if (exCom.InnerException != null)
                    extendederror = exCom.InnerException.Message;
                else
                    extendederror = exCom.Message;
            }
            catch (System.Exception ex)
            {
                // Errors from ChangePassword arrive wrapped, with the HRESULT text in the inner
                // exception.
                if (ex.InnerException != null)
                {
                    // The dangling else below pairs with the nested Contains chain, so a null
                    // inner message falls back to the outer message.
                    if (ex.InnerException.Message != null)
                        if (ex.InnerException.Message.Contains("800708C5"))
                            extendederror = "The new password does not meet complexity requirements, or has been used before.";
                        else if (ex.InnerException.Message.Contains("80070056"))
                            extendederror = "Incorrect current password specified";
                        else if (ex.InnerException.Message.Contains("8007202F"))
                        {
                            // The constraint text is passed through unchanged, with a code callers
                            // can test.
                            extendederror = ex.InnerException.Message;
                            // This is the only path that sets extendederrorcode.
                            extendederrorcode = "CONSTRAINT";
                        }
                        else
                            extendederror = ex.InnerException.Message;
                    else
                        extendederror = ex.Message;
                }
                else
                    extendederror = ex.Message;
            }
            finally
            {
                // Directory objects are released in reverse order of creation.
                if (usrDirEntry != null)
                {
                    // Close releases the bound connection before disposal.
                    usrDirEntry.Close();
                    // Dispose frees the COM object behind the entry.
                    usrDirEntry.Dispose();
                    // The reference is cleared once the entry is released.
                    usrDirEntry = null;
                }


                // The results are disposed before the searcher that produced them.
                if (results != null)
                {
                    // Disposing the collection frees its unmanaged search handle.
                    results.Dispose();
                    // The reference is cleared once the collection is released.
                    results = null;
                }

                // The searcher is released after its results.
                if (deSearch != null)
                {
                    // Disposing the searcher frees its resources.
                    deSearch.Dispose();
                    // The reference is cleared once the searcher is released.
                    deSearch = null;
                }

                // The domain root entry is released after the searcher that used it.
                if (dirEntry != null)
                {
                    // Close releases the bound connection before disposal.
                    dirEntry.Close();
                    // Dispose frees the COM object behind the entry.
                    dirEntry.Dispose();
                    // The reference is cleared once the entry is released.
                    dirEntry = null;
                }

                // The rootDSE entry is released last, since it was created first.
                if (adsRootDSE != null)
                {
                    // Close releases the bound connection before disposal.
                    adsRootDSE.Close();
                    // Dispose frees the COM object behind the entry.
                    adsRootDSE.Dispose();
                    // The reference is cleared once the entry is released.
                    adsRootDSE = null;
                }
            }

            // Reached only after a caught exception, so the method returns false.
            return isComplete;
        }

        /// <summary>
        /// Escapes the special characters of a value used within an LDAP search filter.
        /// </summary>
        /// <param name="value">The value to escape.</param>
        /// <returns>The escaped value, or an empty string when no value is given.</returns>
        private static string EscapeFilterValue(string value)
        {
            // A null or empty name gives an empty value, so the filter becomes "sAMAccountName=".
            if (string.IsNullOrEmpty(value))
                return string.Empty;

            // The builder starts at the input length; escaped characters grow it.
            var builder = new StringBuilder(value.Length);
            // The value is escaped one character at a time; each special character becomes a
            // backslash and two hex digits.
            foreach (var character in value)
            {
                // Only these five characters are escaped; all others are copied unchanged.
                switch (character)
                {
                    // The backslash must be escaped too, or it would be read as the start of an
                    // escape sequence.
                    case '\\': builder.Append("\\5c"); break;
                    // An unescaped asterisk would act as a wildcard.
                    case '*': builder.Append("\\2a"); break;
                    // Parentheses would otherwise open or close a filter group.
                    case '(': builder.Append("\\28"); break;
                    // The closing parenthesis is escaped for the same reason as the opening one.
                    case ')': builder.Append("\\29"); break;
                    // The NUL character is written as an escape sequence rather than left raw in
                    // the filter.
                    case '\0': builder.Append("\\00"); break;
                    // Every other character is copied as it is.
                    default: builder.Append(character); break;
                }
            }

            // For example, "a*b" becomes "a\2ab".
            return builder.ToString();
        }
    }
}
