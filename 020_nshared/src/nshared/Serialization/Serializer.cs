/*
 * The contract a type-specific serializer fulfils so that BinaryStream can size, write and read
 * the values it routes by Type.
 */
using System;

namespace nshared.Serialization
{
    public interface Serializer
    {
        bool CanHandle(System.Type type);
        UInt32 SizeOf(Object o);
        void Write(IntPtr buffer, UInt32 size, ref UInt32 offset, Object o);
        Object Read<TYPE>(IntPtr buffer, UInt32 size, ref UInt32 offset);
    }
}
