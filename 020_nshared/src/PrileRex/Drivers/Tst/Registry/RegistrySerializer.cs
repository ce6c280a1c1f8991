using System;
using System.Collections.Generic;
using nshared.Serialization;

namespace PrileRex.Drivers.Tst.Registry
{
    /// <summary>
    /// A key goes over the wire as its name and value count, then per value: name, type, protected
    /// flag, process list and data, each encoded by the basic and collection serializers.
    /// </summary>
    public class RegistrySerializer : Serializer
    {
        public bool CanHandle(Type type) => type == typeof(Key);

        public uint SizeOf(object o)
        {
            var key = (Key)o;
            uint size = BasicTypesSerializer.SizeOf(key.KeyName) + BasicTypesSerializer.SizeOf(key.Values.Count);
            foreach (var v in key.Values)
            {
                size += BasicTypesSerializer.SizeOf(v.Name) + BasicTypesSerializer.SizeOf((uint)v.Type) +
                        BasicTypesSerializer.SizeOf(v.ProtectedProcessesOnly) + CollectionsSerializer.SizeOf(v.Processes) +
                        CollectionsSerializer.SizeOf(v.Data);
            }
            return size;
        }

        public void Write(IntPtr buffer, uint size, ref uint offset, object o)
        {
            var key = (Key)o;
            Message.Check(size, offset, SizeOf(key));
            BasicTypesSerializer.Write(buffer, size, ref offset, key.KeyName);
            BasicTypesSerializer.Write(buffer, size, ref offset, key.Values.Count);
            foreach (var v in key.Values)
            {
                BasicTypesSerializer.Write(buffer, size, ref offset, v.Name);
                BasicTypesSerializer.Write(buffer, size, ref offset, (uint)v.Type);
                BasicTypesSerializer.Write(buffer, size, ref offset, v.ProtectedProcessesOnly);
                CollectionsSerializer.Write(buffer, size, ref offset, v.Processes);
                CollectionsSerializer.Write(buffer, size, ref offset, v.Data);
            }
        }

        public object Read<TYPE>(IntPtr buffer, uint size, ref uint offset)
        {
            BasicTypesSerializer.Read(buffer, size, ref offset, out string name);
            BasicTypesSerializer.Read(buffer, size, ref offset, out int count);
            var key = Key.NewKey(name);
            for (var i = 0; i < count; i++)
            {
                var v = new Value();
                BasicTypesSerializer.Read(buffer, size, ref offset, out v.Name);
                BasicTypesSerializer.Read(buffer, size, ref offset, out uint type);
                v.Type = (ValueKind)type;
                BasicTypesSerializer.Read(buffer, size, ref offset, out v.ProtectedProcessesOnly);
                CollectionsSerializer.Read(buffer, size, ref offset, out v.Processes);
                CollectionsSerializer.Read(buffer, size, ref offset, out v.Data);
                key.Values.Add(v);
            }
            return key;
        }
    }
}
