/*
 * Declares a plain holder for flags and session identifiers, and a serializer that lets the shared
 * Message and BinaryStream machinery carry five enum types. Each enum travels as a 4-byte unsigned
 * value, written and read through BasicTypesSerializer, which supplies the bounds check and the
 * offset advance. An instance passed to the Message constructor is added after the built-in
 * serializers. Those serializers match only exact types, so these enum values are never claimed by
 * them and fall through to this one.
 */
using System;

using nshared.Native;
using nshared.TSTComms;
using nshared.Serialization;

namespace PrileRex.Drivers.Tst {
    /// <summary>
    /// A mutable holder with public fields and no behaviour; SAAccessFlags has the same
    /// DPAccessFlags type as the field before it.
    /// </summary>
    public class AEPResult {
        public bool Block;
        public bool Protected;
        public uint SessionId;
        public uint ParentSessionId;
        public ProcessAccessFlags ProcessAccessFlags;
        public ThreadAccessFlags ThreadAccessFlags;
        public DPAccessFlags DPAccessFlags;
        public DPAccessFlags SAAccessFlags;
    }

    /// <summary>
    /// Each static overload casts the enum to or from uint and delegates to BasicTypesSerializer,
    /// so every value takes exactly 4 bytes and moves the shared offset by 4. The instance methods
    /// below pick the overload by the runtime type when writing and by the generic argument when
    /// reading.
    /// </summary>
    class FlagsSerializer : Serializer {
        internal static uint SizeOf(ProcessAccessFlags v) => 4;
        /// <summary>
        /// Writing at offset 8 into a 16-byte buffer fills bytes 8 to 11 and leaves offset at 12.
        /// At offset 14 the check inside BasicTypesSerializer throws before anything is written.
        /// </summary>
        internal static void Write(IntPtr buffer, uint size, ref uint offset, ProcessAccessFlags v) { BasicTypesSerializer.Write(buffer, size, ref offset, (uint)v); }
        /// <summary>
        /// Any 32-bit pattern is cast back to the enum, including values that match no named
        /// member.
        /// </summary>
        internal static void Read(IntPtr buffer, uint size, ref uint offset, out ProcessAccessFlags v) { BasicTypesSerializer.Read(buffer, size, ref offset, out uint vv); v = (ProcessAccessFlags)vv; }

        internal static uint SizeOf(ThreadAccessFlags v) => 4;
        internal static void Write(IntPtr buffer, uint size, ref uint offset, ThreadAccessFlags v) { BasicTypesSerializer.Write(buffer, size, ref offset, (uint)v); }
        internal static void Read(IntPtr buffer, uint size, ref uint offset, out ThreadAccessFlags v) { BasicTypesSerializer.Read(buffer, size, ref offset, out uint vv); v = (ThreadAccessFlags)vv; }

        internal static uint SizeOf(DPAccessFlags v) => 4;
        internal static void Write(IntPtr buffer, uint size, ref uint offset, DPAccessFlags v) { BasicTypesSerializer.Write(buffer, size, ref offset, (uint)v); }
        internal static void Read(IntPtr buffer, uint size, ref uint offset, out DPAccessFlags v) { BasicTypesSerializer.Read(buffer, size, ref offset, out uint vv); v = (DPAccessFlags)vv; }

        internal static uint SizeOf(LogLevel v) => 4;
        internal static void Write(IntPtr buffer, uint size, ref uint offset, LogLevel v) { BasicTypesSerializer.Write(buffer, size, ref offset, (uint)v); }
        internal static void Read(IntPtr buffer, uint size, ref uint offset, out LogLevel v) { BasicTypesSerializer.Read(buffer, size, ref offset, out uint vv); v = (LogLevel)vv; }

        internal static uint SizeOf(LogTopic v) => 4;
        internal static void Write(IntPtr buffer, uint size, ref uint offset, LogTopic v) { BasicTypesSerializer.Write(buffer, size, ref offset, (uint)v); }
        internal static void Read(IntPtr buffer, uint size, ref uint offset, out LogTopic v) { BasicTypesSerializer.Read(buffer, size, ref offset, out uint vv); v = (LogTopic)vv; }


        /// <summary>
        /// Matching is by exact Type equality, so only these five enum types are claimed.
        /// BinaryStream asks this before it calls SizeOf, Write or Read.
        /// </summary>
        public bool CanHandle(Type type) {
            if (type == typeof(ProcessAccessFlags)) return true;
            if (type == typeof(ThreadAccessFlags)) return true;
            if (type == typeof(DPAccessFlags)) return true;
            if (type == typeof(LogLevel)) return true;
            if (type == typeof(LogTopic)) return true;
            return false;
        }
        /// <summary>
        /// Dispatches on the boxed value's runtime type, and every supported type reports 4. Any
        /// other type throws instead of returning 0, so a wrong type cannot quietly shrink a
        /// computed message size.
        /// </summary>
        public uint SizeOf(object o) {
            Type t = o.GetType();
            if (t == typeof(ProcessAccessFlags))    return SizeOf((ProcessAccessFlags)o);
            if (t == typeof(ThreadAccessFlags))     return SizeOf((ThreadAccessFlags)o);
            if (t == typeof(DPAccessFlags))         return SizeOf((DPAccessFlags)o);
            if (t == typeof(LogLevel))              return SizeOf((LogLevel)o);
            if (t == typeof(LogTopic))              return SizeOf((LogTopic)o);
            throw new InvalidOperationException("Unknown type");
        }
        /// <summary>
        /// Same dispatch as SizeOf; on success the chosen overload has advanced offset by 4.
        /// </summary>
        public void Write(IntPtr buffer, uint size, ref uint offset, object o) {
            Type t = o.GetType();
            if (t == typeof(ProcessAccessFlags))    { Write(buffer, size, ref offset, (ProcessAccessFlags)o); return;   }
            if (t == typeof(ThreadAccessFlags))     { Write(buffer, size, ref offset, (ThreadAccessFlags)o);  return;   }
            if (t == typeof(DPAccessFlags))         { Write(buffer, size, ref offset, (DPAccessFlags)o);      return;   }
            if (t == typeof(LogLevel))              { Write(buffer, size, ref offset, (LogLevel)o);           return;   }
            if (t == typeof(LogTopic))              { Write(buffer, size, ref offset, (LogTopic)o);           return;   }
            throw new InvalidOperationException("Unknown type");
        }
        /// <summary>
        /// No value exists yet when reading, so the choice comes from the generic argument. The
        /// enum is returned boxed and the caller casts it to TYPE.
        /// </summary>
        public object Read<TYPE>(IntPtr buffer, uint size, ref uint offset) {
            Type t = typeof(TYPE);
            if (t == typeof(ProcessAccessFlags))    { Read(buffer, size, ref offset, out ProcessAccessFlags v);     return v;    }
            if (t == typeof(ThreadAccessFlags))     { Read(buffer, size, ref offset, out ThreadAccessFlags v);      return v;    }
            if (t == typeof(DPAccessFlags))         { Read(buffer, size, ref offset, out DPAccessFlags v);          return v;    }
            if (t == typeof(LogLevel))              { Read(buffer, size, ref offset, out LogLevel v);               return v;   }
            if (t == typeof(LogTopic))              { Read(buffer, size, ref offset, out LogTopic v);               return v;    }
            throw new InvalidOperationException("Unknown type");
        }
    }
}
