using System;

namespace PrileRex.Core.ComponentModel
{
    /// <summary>
    /// Mark a property as a secure value only for internal use.
    /// </summary>
    [AttributeUsage(AttributeTargets.Constructor | AttributeTargets.Method | AttributeTargets.Property, AllowMultiple = false, Inherited = false)]
    public sealed class SecureCodeAccessAttribute : Attribute
    {
    }
}
