/*
 * Implements a compact binary format in unmanaged memory: values are laid end to end at a running
 * byte offset, and each write or read first passes Message.Check against the buffer size.
 * BasicTypesSerializer encodes scalars and strings, and CollectionsSerializer encodes
 * count-prefixed lists and byte arrays by calling into it. For each call, Message creates a
 * BinaryStream over its ordered serializer list, with an offset that starts at 0. Callers size a
 * tuple with SizeOf, allocate that many bytes, then Serialize. The reader must Deserialize the
 * same types in the same order.
 */
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using nshared.Native;

namespace nshared.Serialization {

    /// <summary>
    /// A bool becomes a 4-byte 0 or 1, a byte 1 byte, int and uint 4 bytes, long and ulong 8 bytes,
    /// and a string a length-prefixed UTF-16 block. Each method checks bounds, then writes or reads
    /// at offset, then advances offset by the encoded size.
    /// </summary>
    public class BasicTypesSerializer : Serializer {
        public static uint SizeOf(Boolean v) => 4;
        public static void Write(IntPtr buffer, uint size, ref uint offset, Boolean v) {
            Message.Check(size, offset, SizeOf(v));
            Marshal.WriteInt32(buffer, (int)offset, v ? 1 : 0);
            offset += SizeOf(v);
        }
        public static void Read(IntPtr buffer, uint size, ref uint offset, out Boolean v) {
            // A literal 4 is used because v is still unassigned here. It has to match
            // SizeOf(Boolean), or the check and the advance would disagree.
            Message.Check(size, offset, 4);
            // Any nonzero word reads as true, so stored values 1 and 7 both give true and only 0
            // gives false.
            v = Marshal.ReadInt32(buffer, (int)offset) == 0 ? false : true;
            offset += SizeOf(v);
        }

        public static uint SizeOf(Byte v) => 1;
        public static void Write(IntPtr buffer, uint size, ref uint offset, Byte v) {
            Message.Check(size, offset, SizeOf(v));
            Marshal.WriteByte(buffer, (int)offset, v);
            offset += SizeOf(v);
        }
        public static void Read(IntPtr buffer, uint size, ref uint offset, out Byte v) {
            Message.Check(size, offset, 1);
            v = Marshal.ReadByte(buffer, (int)offset);
            offset += SizeOf(v);
        }

        public static uint SizeOf(Int32 v) => 4;
        public static void Write(IntPtr buffer, uint size, ref uint offset, Int32 v) {
            Message.Check(size, offset, SizeOf(v));
            Marshal.WriteInt32(buffer, (int)offset, v);
            offset += SizeOf(v);
        }
        public static void Read(IntPtr buffer, uint size, ref uint offset, out Int32 v) {
            Message.Check(size, offset, 4);
            v = Marshal.ReadInt32(buffer, (int)offset);
            offset += SizeOf(v);
        }

        public static uint SizeOf(uint v) => 4;
        /// <summary>
        /// uint and ulong reuse the signed paths, so their bytes are laid out exactly like the
        /// signed type of the same width and only the cast differs.
        /// </summary>
        public static void Write(IntPtr buffer, uint size, ref uint offset, uint v) { Write(buffer, size, ref offset, (Int32)v); }
        public static void Read(IntPtr buffer, uint size, ref uint offset, out uint v) { Int32 v1; Read(buffer, size, ref offset, out v1); v = (uint)v1; }

        public static uint SizeOf(Int64 v) => 8;
        public static void Write(IntPtr buffer, uint size, ref uint offset, Int64 v) {
            Message.Check(size, offset, SizeOf(v));
            Marshal.WriteInt64(buffer, (int)offset, v);
            offset += SizeOf(v);
        }
        public static void Read(IntPtr buffer, uint size, ref uint offset, out Int64 v) {
            Message.Check(size, offset, 8);
            v = Marshal.ReadInt64(buffer, (int)offset);
            offset += SizeOf(v);
        }

        public static uint SizeOf(ulong v) => 8;
        public static void Write(IntPtr buffer, uint size, ref uint offset, ulong v) { Write(buffer, size, ref offset, (Int64)v); }
        public static void Read(IntPtr buffer, uint size, ref uint offset, out ulong v) { Int64 v1; Read(buffer, size, ref offset, out v1); v = (ulong)v1; }

        /// <summary>
        /// The size is a 4-byte character count plus, for a non-empty string, (Length + 1) UTF-16
        /// units including a zero terminator. "ab" takes 4 + 2*3 = 10 bytes, while "" takes only
        /// the 4-byte count.
        /// </summary>
        public static uint SizeOf(string v) => SizeOf(v.Length) + (v.Length > 0 ? ((uint)(sizeof(char) * (v.Length + 1))) : 0);
        public static void Write(IntPtr buffer, uint size, ref uint offset, string v) {
            // The whole encoded length is checked before any byte is written, so a string that
            // does not fit leaves the buffer untouched.
            Message.Check(size, offset, SizeOf(v));

            Marshal.WriteInt32(buffer, (int)offset, v.Length);
            if (v.Length > 0) {
                // The text goes through a temporary unmanaged copy, which is freed right after.
                // The destination slot is zeroed including the terminator, then only Length*2
                // bytes are copied, so the last two bytes stay zero.
                IntPtr pstr = Marshal.StringToHGlobalUni(v);
                Methods.RtlZeroMemory(buffer + (int)offset + sizeof(int), sizeof(char) * (v.Length + 1));
                Methods.CopyMemory(buffer + (int)offset + sizeof(int), pstr, (uint)(v.Length * sizeof(char)));
                Marshal.FreeHGlobal(pstr);
            }
            offset += SizeOf(v);
        }
        public static void Read(IntPtr buffer, uint size, ref uint offset, out string v) {
            // Reading the count prefix advances offset by 4 before the text is checked. The count
            // is in characters, not bytes.
            Read(buffer, size, ref offset, out uint len);
            // Doubling a huge count would wrap around in uint. Counts of uint.MaxValue/2 or more
            // therefore become uint.MaxValue, which makes Check throw.
            uint bytes = len < uint.MaxValue / sizeof(char) ? sizeof(char) * (len + 1) : uint.MaxValue;
            Message.Check(size, offset, len > 0 ? bytes : 0);
            if (len > 0) {
                // Exactly len characters are taken, then offset also skips the terminator,
                // matching Write. For "ab" at offset 0 the prefix moves offset to 4 and the text
                // moves it to 10.
                v = Marshal.PtrToStringUni(buffer + (int)offset, (int)len);
                offset += sizeof(char) * (len + 1);
            }
            else {
                // A zero count yields an empty string and consumes no text bytes, so an empty
                // string round-trips as exactly 4 bytes.
                v = "";
            }
        }


        /// <summary>
        /// Exact Type comparison means enum types, such as those FlagsSerializer handles, are not
        /// claimed here even when backed by int or uint.
        /// </summary>
        public bool CanHandle(Type type) {
            if (type == typeof(bool)) return true;
            if (type == typeof(byte)) return true;
            if (type == typeof(Int32)) return true;
            if (type == typeof(uint)) return true;
            if (type == typeof(Int64)) return true;
            if (type == typeof(ulong)) return true;
            if (type == typeof(string)) return true;
            return false;
        }
        /// <summary>
        /// Routes by the boxed runtime type and throws with the type name for anything unsupported.
        /// </summary>
        public uint SizeOf(object o) {
            Type t = o.GetType();
            if (t == typeof(Boolean))   return SizeOf((Boolean)o);
            if (t == typeof(Byte))      return SizeOf((Byte)o);
            if (t == typeof(Int32))     return SizeOf((Int32)o);
            if (t == typeof(uint))      return SizeOf((uint)o);
            if (t == typeof(Int64))     return SizeOf((Int64)o);
            if (t == typeof(ulong))     return SizeOf((ulong)o);
            if (t == typeof(string))    return SizeOf((string)o);
            throw new InvalidOperationException("BasicTypesSerializer: SIZEOF Unknown type: " + t.FullName); }
        public void Write(IntPtr buffer, uint size, ref uint offset, object o) {
            Type t = o.GetType();
            if (t == typeof(bool)) { Write(buffer, size, ref offset, (bool)o); return; }
            if (t == typeof(byte)) { Write(buffer, size, ref offset, (byte)o); return; }
            if (t == typeof(Int32)) { Write(buffer, size, ref offset, (Int32)o); return; }
            if (t == typeof(uint)) { Write(buffer, size, ref offset, (uint)o); return; }
            if (t == typeof(Int64)) { Write(buffer, size, ref offset, (Int64)o); return; }
            if (t == typeof(ulong)) { Write(buffer, size, ref offset, (ulong)o); return; }
            if (t == typeof(string)) { Write(buffer, size, ref offset, (string)o); return; }
            throw new InvalidOperationException("BasicTypesSerializer: WRITE Unknown type: " + t.FullName);
        }

        /// <summary>
        /// Reading dispatches on the requested type argument because no value exists yet. The
        /// result comes back boxed and the caller casts it.
        /// </summary>
        public object Read<TYPE>(IntPtr buffer, uint size, ref uint offset) {
            Type t = typeof(TYPE);
            if (t == typeof(bool))  { bool v; Read(buffer, size, ref offset, out v); return v; }
            if (t == typeof(byte))  { byte v; Read(buffer, size, ref offset, out v); return v; }
            if (t == typeof(Int32)) { Int32 v; Read(buffer, size, ref offset, out v); return v; }
            if (t == typeof(uint))  { uint v; Read(buffer, size, ref offset, out v); return v; }
            if (t == typeof(Int64)) { Int64 v; Read(buffer, size, ref offset, out v); return v; }
            if (t == typeof(ulong)) { ulong v; Read(buffer, size, ref offset, out v); return v; }
            if (t == typeof(string)) { string v; Read(buffer, size, ref offset, out v); return v; }
            throw new InvalidOperationException("BasicTypesSerializer: READ Unknown type: " + t.FullName);
        }
    }

    /// <summary>
    /// Every collection is a 4-byte signed element count followed by its elements in index order,
    /// each encoded by BasicTypesSerializer. A List&lt;uint&gt; of 3 items takes 4 + 3*4 = 16
    /// bytes.
    /// </summary>
    public class CollectionsSerializer : Serializer {

        public static uint SizeOf(List<uint> v) => (uint)(sizeof(Int32) + v.Count * sizeof(uint));
        public static void Write(IntPtr buffer, uint size, ref uint offset, List<uint> v) {
            // The whole collection is bounds-checked up front, so a list too large for the buffer
            // fails before its count is written. Each element write checks again.
            Message.Check(size, offset, SizeOf(v));
            BasicTypesSerializer.Write(buffer, size, ref offset, v.Count);
            for (int i = 0; i < v.Count; i++) {
                BasicTypesSerializer.Write(buffer, size, ref offset, v[i]);
            }
        }
        public static void Read(IntPtr buffer, uint size, ref uint offset, out List<uint> v) {
            // Elements are read one by one with a bounds check each, so a short buffer throws
            // partway through and no list is returned. A zero or negative count gives an empty
            // list.
            BasicTypesSerializer.Read(buffer, size, ref offset, out int l);
            v = new List<uint>();
            for (int i = 0; i < l; i++) {
                BasicTypesSerializer.Read(buffer, size, ref offset, out uint e);
                v.Add(e);
            }
        }

        public static uint SizeOf(List<ulong> v) => (uint)(sizeof(Int32) + v.Count * sizeof(ulong));
        public static void Write(IntPtr buffer, uint size, ref uint offset, List<ulong> v) {
            Message.Check(size, offset, SizeOf(v));
            BasicTypesSerializer.Write(buffer, size, ref offset, v.Count);
            for (int i = 0; i < v.Count; i++) {
                BasicTypesSerializer.Write(buffer, size, ref offset, v[i]);
            }
        }
        public static void Read(IntPtr buffer, uint size, ref uint offset, out List<ulong> v) {
            BasicTypesSerializer.Read(buffer, size, ref offset, out int l);
            v = new List<ulong>();
            for (int i = 0; i < l; i++) {
                BasicTypesSerializer.Read(buffer, size, ref offset, out ulong e);
                v.Add(e);
            }
        }

        /// <summary>
        /// Strings have no fixed size, so the total adds up each string's own encoded size: ["ab",
        /// ""] takes 4 + 10 + 4 = 18 bytes.
        /// </summary>
        public static uint SizeOf(List<string> v) {
            uint size = sizeof(Int32);
            for (int i = 0; i < v.Count; i++) {
                size += BasicTypesSerializer.SizeOf(v[i]);
            }
            return size;
        }
        public static void Write(IntPtr buffer, uint size, ref uint offset, List<string> v) {
            Message.Check(size, offset, SizeOf(v));
            BasicTypesSerializer.Write(buffer, size, ref offset, v.Count);
            for (int i = 0; i < v.Count; i++) {
                BasicTypesSerializer.Write(buffer, size, ref offset, v[i]);
            }
        }
        public static void Read(IntPtr buffer, uint size, ref uint offset, out List<string> v) {
            BasicTypesSerializer.Read(buffer, size, ref offset, out int l);
            v = new List<string>();
            for (int i = 0; i < l; i++) {
                BasicTypesSerializer.Read(buffer, size, ref offset, out string e);
                v.Add(e);
            }
        }

        /// <summary>
        /// A byte array is its length as 4 bytes followed by one byte per element, so 3 bytes take
        /// 7.
        /// </summary>
        public static uint SizeOf(byte[] v) => (uint)(sizeof(Int32) + v.Length);
        public static void Write(IntPtr buffer, uint size, ref uint offset, byte[] v) {
            Message.Check(size, offset, SizeOf(v));
            BasicTypesSerializer.Write(buffer, size, ref offset, v.Length);
            for (int i = 0; i < v.Length; i++) {
                BasicTypesSerializer.Write(buffer, size, ref offset, v[i]);
            }
        }
        public static void Read(IntPtr buffer, uint size, ref uint offset, out byte[] v) {
            BasicTypesSerializer.Read(buffer, size, ref offset, out int l);
            // All l bytes are checked before the array is allocated. A negative count turns into a
            // very large uint here and makes Check throw.
            Message.Check(size, offset, (uint)l);
            v = new byte[l];
            for (int i = 0; i < l; i++) {
                BasicTypesSerializer.Read(buffer, size, ref offset, out v[i]);
            }
        }


        /// <summary>
        /// Exact Type equality means only these four concrete types match, not other list or array
        /// types.
        /// </summary>
        public bool CanHandle(Type type) {
            if (type == typeof(List<uint>)) return true;
            if (type == typeof(List<ulong>)) return true;
            if (type == typeof(List<string>)) return true;
            if (type == typeof(byte[])) return true;
            return false;
        }
        public uint SizeOf(object o) {
            Type t = o.GetType();
            if (t == typeof(List<uint>)) return SizeOf((List<uint>)o);
            if (t == typeof(List<ulong>)) return SizeOf((List<ulong>)o);
            if (t == typeof(List<string>)) return SizeOf((List<string>)o);
            if (t == typeof(byte[])) return SizeOf((byte[])o);
            throw new InvalidOperationException("CollectionsSerializer: SIZEOF Unknown type: " + t.FullName);
        }
        public void Write(IntPtr buffer, uint size, ref uint offset, object o) {
            Type t = o.GetType();
            if (t == typeof(List<uint>)) { Write(buffer, size, ref offset, (List<uint>)o); return; }
            if (t == typeof(List<ulong>)) { Write(buffer, size, ref offset, (List<ulong>)o); return; }
            if (t == typeof(List<string>)) { Write(buffer, size, ref offset, (List<string>)o); return; }
            if (t == typeof(byte[])) { Write(buffer, size, ref offset, (byte[])o); return; }
            throw new InvalidOperationException("CollectionsSerializer: WRITE Unknown type: " + t.FullName);
        }

        public object Read<TYPE>(IntPtr buffer, uint size, ref uint offset) {
            Type t = typeof(TYPE);
            if (t == typeof(List<uint>)) { Read(buffer, size, ref offset, out List<uint> v); return v; }
            if (t == typeof(List<ulong>)) { Read(buffer, size, ref offset, out List<ulong> v); return v; }
            if (t == typeof(List<string>)) { Read(buffer, size, ref offset, out List<string> v); return v; }
            if (t == typeof(byte[])) { Read(buffer, size, ref offset, out byte[] v); return v; }
            throw new InvalidOperationException("CollectionsSerializer: READ Unknown type: " + t.FullName);
        }
    }

    /// <summary>
    /// Pairs the serializer list with one buffer and a running offset. Each Write or Read goes
    /// through the matching serializer and advances the offset, so successive calls lay values end
    /// to end. A new stream starts at offset 0 and nothing resets it later.
    /// </summary>
    class BinaryStream {
        List<Serializer> serializers;
        IntPtr buffer;
        uint size;
        uint offset;

        internal BinaryStream(List<Serializer> serializers, IntPtr buffer, uint size) {
            this.serializers = serializers;
            this.buffer = buffer;
            this.size = size;
            this.offset = 0;
        }

        /// <summary>
        /// Returns the first serializer whose CanHandle accepts the type, so list order settles
        /// overlaps: Message puts the built-in serializers first, then any added ones. Null means
        /// no serializer claims the type.
        /// </summary>
        Serializer FindSerializer(Type type) {
            foreach (Serializer s in serializers) { if (s.CanHandle(type)) { return s; } }
            return null;
        }

        /// <summary>
        /// Only the serializers' SizeOf is used here, and it never reads the buffer, so a stream
        /// with a zero pointer and size 0 works for sizing.
        /// </summary>
        internal uint SizeOf(object o) {
            Serializer s = FindSerializer(o.GetType());
            if (s != null) return s.SizeOf(o);
            throw new InvalidOperationException("BinaryStream: SIZEOF Unknown type: " + o.GetType().FullName);
        }
        internal void Write(object o) {
            Serializer s = FindSerializer(o.GetType());
            if (s != null) { s.Write(buffer, size, ref offset, o); return; }
            throw new InvalidOperationException("BinaryStream: WRITE Unknown type: " + o.GetType().FullName);
        }
        /// <summary>
        /// The serializer is chosen by the requested type and not by anything in the buffer. The
        /// reader therefore has to name the same types in the same order the writer used.
        /// </summary>
        internal object Read<TYPE>() {
            Serializer s = FindSerializer(typeof(TYPE));
            if (s != null) return s.Read<TYPE>(buffer, size, ref offset);
            throw new InvalidOperationException("BinaryStream: READ Unknown type: " + typeof(TYPE).FullName);
        }
    }

    /// <summary>
    /// Keeps one ordered serializer list per instance and drives BinaryStream over whole tuples.
    /// The writing and reading ends both need serializers covering every element type they use.
    /// </summary>
    public class Message {
        List<Serializer> serializers;

        /// <summary>
        /// Making sure bytes fits at all and then comparing offset with size - bytes avoids the
        /// uint wraparound that offset + bytes could hit. With size 16 and bytes 8, offset 12
        /// throws because 12 &gt; 8, while offset 8 fits exactly.
        /// </summary>
        public static void Check(uint size, uint offset, uint bytes) {
            if (bytes > size || offset > size - bytes) { throw new InvalidOperationException("BinaryStream: Buffer Overflow"); }
        }

        /// <summary>
        /// These two stateless instances are shared by every Message.
        /// </summary>
        static Serializer basic = new BasicTypesSerializer();
        static Serializer collections = new CollectionsSerializer();
        /// <summary>
        /// Built-in serializers are added before the extra ones, so an added serializer is never
        /// consulted for a type they already claim.
        /// </summary>
        public Message(params Serializer [] additionalSerializers) {
            serializers = new List<Serializer>();
            serializers.Add(basic);
            serializers.Add(collections);
            foreach (Serializer s in additionalSerializers) { serializers.Add(s); }
        }

        /// <summary>
        /// Sums each element's encoded size, and a null tuple gives 0. For (uint 5, "ab") that is 4
        /// + 10 = 14 bytes, the buffer size Serialize needs.
        /// </summary>
        public uint SizeOf(ITuple t) {
            uint size = 0;
            if (t != null) {
                BinaryStream stream = new BinaryStream(serializers, IntPtr.Zero, 0);
                for (int i = 0; i < t.Length; i++) { size += stream.SizeOf(t[i]); }
            }
            return size;
        }

        public void Serialize(ITuple t, IntPtr buffer, uint size) {
            // A null tuple, zero pointer or zero size returns without writing. Any other buffer
            // smaller than SizeOf's result makes Check throw, possibly after earlier elements were
            // already written.
            if (t == null || buffer == IntPtr.Zero || size == 0) return;
            BinaryStream stream = new BinaryStream(serializers, buffer, size);
            for (int i = 0; i < t.Length; i++) { stream.Write(t[i]); }
        }

        /// <summary>
        /// Each overload starts a new stream at offset 0, so the first requested type must be the
        /// first element in the buffer.
        /// </summary>
        public Tuple<I1> Deserialize<I1>(IntPtr buffer, uint size) {
            BinaryStream stream = new BinaryStream(serializers, buffer, size);
            return new Tuple<I1>((I1)stream.Read<I1>());
        }
        public Tuple<I1, I2> Deserialize<I1, I2>(IntPtr buffer, uint size) {
            BinaryStream stream = new BinaryStream(serializers, buffer, size);
            // C# evaluates constructor arguments left to right, so I1 is read before I2 and so on.
            // This keeps the reads in the order Serialize wrote the tuple.
            return new Tuple<I1, I2>((I1)stream.Read<I1>(), (I2)stream.Read<I2>());
        }
        public Tuple<I1, I2, I3> Deserialize<I1, I2, I3>(IntPtr buffer, uint size) {
            BinaryStream stream = new BinaryStream(serializers, buffer, size);
            return new Tuple<I1, I2, I3>((I1)stream.Read<I1>(), (I2)stream.Read<I2>(), (I3)stream.Read<I3>());
        }
        public Tuple<I1, I2, I3, I4> Deserialize<I1, I2, I3, I4>(IntPtr buffer, uint size) {
            BinaryStream stream = new BinaryStream(serializers, buffer, size);
            return new Tuple<I1, I2, I3, I4>((I1)stream.Read<I1>(), (I2)stream.Read<I2>(), (I3)stream.Read<I3>(), (I4)stream.Read<I4>());
        }
        public Tuple<I1, I2, I3, I4, I5> Deserialize<I1, I2, I3, I4, I5>(IntPtr buffer, uint size) {
            BinaryStream stream = new BinaryStream(serializers, buffer, size);
            return new Tuple<I1, I2, I3, I4, I5>((I1)stream.Read<I1>(), (I2)stream.Read<I2>(), (I3)stream.Read<I3>(), (I4)stream.Read<I4>(), (I5)stream.Read<I5>());
        }
        public Tuple<I1, I2, I3, I4, I5, I6> Deserialize<I1, I2, I3, I4, I5, I6>(IntPtr buffer, uint size) {
            BinaryStream stream = new BinaryStream(serializers, buffer, size);
            return new Tuple<I1, I2, I3, I4, I5, I6>((I1)stream.Read<I1>(), (I2)stream.Read<I2>(), (I3)stream.Read<I3>(), (I4)stream.Read<I4>(), (I5)stream.Read<I5>(), (I6)stream.Read<I6>());
        }
        public Tuple<I1, I2, I3, I4, I5, I6, I7> Deserialize<I1, I2, I3, I4, I5, I6, I7>(IntPtr buffer, uint size) {
            BinaryStream stream = new BinaryStream(serializers, buffer, size);
            return new Tuple<I1, I2, I3, I4, I5, I6, I7>((I1)stream.Read<I1>(), (I2)stream.Read<I2>(), (I3)stream.Read<I3>(), (I4)stream.Read<I4>(), (I5)stream.Read<I5>(), (I6)stream.Read<I6>(), (I7)stream.Read<I7>());
        }
        public Tuple<I1, I2, I3, I4, I5, I6, I7, I8> Deserialize<I1, I2, I3, I4, I5, I6, I7, I8>(IntPtr buffer, uint size) {
            BinaryStream stream = new BinaryStream(serializers, buffer, size);
            return new Tuple<I1, I2, I3, I4, I5, I6, I7, I8>((I1)stream.Read<I1>(), (I2)stream.Read<I2>(), (I3)stream.Read<I3>(), (I4)stream.Read<I4>(), (I5)stream.Read<I5>(), (I6)stream.Read<I6>(), (I7)stream.Read<I7>(), (I8)stream.Read<I8>());
        }
    }
}
