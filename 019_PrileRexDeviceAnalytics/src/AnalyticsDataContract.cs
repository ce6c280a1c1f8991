/*
 * Declares two empty marker attributes, one usable only on classes and one only on properties.
 */
using System;

namespace PrileRex.Device.Analytics
{
    [AttributeUsage(AttributeTargets.Class)]
    internal sealed class DataContractAttribute : Attribute
    {
    }

    [AttributeUsage(AttributeTargets.Property)]
    internal sealed class DataMemberAttribute : Attribute
    {
    }
}
