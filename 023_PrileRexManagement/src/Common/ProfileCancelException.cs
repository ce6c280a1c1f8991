/*
 * Exception for a cancelled profile action, carrying a fixed message.
 */
using System;

namespace PrileRex.Management.Common
{
	public sealed class ProfileCancelException : Exception
    {
        public ProfileCancelException() : base("Profile action was cancelled")
        {
        }
    }
}
