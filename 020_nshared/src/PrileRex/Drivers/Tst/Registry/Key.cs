using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace PrileRex.Drivers.Tst.Registry
{
    /// <summary>
    /// Value types as the driver gets them: the Windows registry types, and Block for a value that
    /// is hidden from the listed processes.
    /// </summary>
    public enum ValueKind : uint
    {
        Block = 0,
        RegSZ = 1,
        RegExpandSZ = 2,
        RegBinary = 3,
        RegDWORD = 4,
        RegMultiSZ = 7,
        RegQWORD = 11
    }

    public class Value
    {
        public string Name;
        public ValueKind Type;
        /// <summary>The data laid out as the registry holds it (UTF-16 strings with terminators, little-endian numbers).</summary>
        public byte[] Data;
        /// <summary>The processes the value applies to; empty for all.</summary>
        public List<string> Processes;
        public bool ProtectedProcessesOnly;
    }

    /// <summary>
    /// A virtualised registry key and its values, sent whole to the driver.
    /// </summary>
    public class Key
    {
        public string KeyName { get; private set; }
        public List<Value> Values { get; } = new List<Value>();

        public static Key NewKey(string keyName)
        {
            if (string.IsNullOrEmpty(keyName)) throw new ArgumentNullException(nameof(keyName));
            return new Key { KeyName = keyName };
        }

        public bool AddValueBlock(string valueName, string[] processes, bool overwrite) =>
            Add(valueName, ValueKind.Block, new byte[0], processes, false, overwrite);

        public bool AddRegSZ(string valueName, string valueData, string[] processes, bool overwrite) =>
            Add(valueName, ValueKind.RegSZ, Text(valueData), processes, false, overwrite);

        public bool AddRegExpandSZ(string valueName, string valueData, string[] processes, bool overwrite) =>
            Add(valueName, ValueKind.RegExpandSZ, Text(valueData), processes, false, overwrite);

        public bool AddRegExpandSZ(string valueName, string valueData, bool protectedProcessesOnly, bool overwrite) =>
            Add(valueName, ValueKind.RegExpandSZ, Text(valueData), null, protectedProcessesOnly, overwrite);

        public bool AddRegMultiSZ(string valueName, string[] valueData, string[] processes, bool overwrite) =>
            Add(valueName, ValueKind.RegMultiSZ, Text(string.Concat(valueData.Select(s => s + "\0"))), processes, false, overwrite);

        public bool AddRegDWORD(string valueName, uint valueData, string[] processes, bool overwrite) =>
            Add(valueName, ValueKind.RegDWORD, BitConverter.GetBytes(valueData), processes, false, overwrite);

        public bool AddRegBinary(string valueName, byte[] valueData, string[] processes, bool overwrite) =>
            Add(valueName, ValueKind.RegBinary, valueData ?? new byte[0], processes, false, overwrite);

        public bool AddRegQWORD(string valueName, ulong valueData, string[] processes, bool overwrite) =>
            Add(valueName, ValueKind.RegQWORD, BitConverter.GetBytes(valueData), processes, false, overwrite);

        public void RemoveValue(string valueName)
        {
            Values.RemoveAll(v => string.Equals(v.Name, valueName, StringComparison.OrdinalIgnoreCase));
        }

        public void RemoveAllValues()
        {
            Values.Clear();
        }

        private static byte[] Text(string value) => Encoding.Unicode.GetBytes((value ?? "") + "\0");

        /// <summary>
        /// A value of the same name (ignoring case) is replaced when overwrite is set, otherwise kept
        /// and false returned.
        /// </summary>
        private bool Add(string name, ValueKind type, byte[] data, string[] processes, bool protectedOnly, bool overwrite)
        {
            if (Values.Exists(v => string.Equals(v.Name, name, StringComparison.OrdinalIgnoreCase)))
            {
                if (!overwrite) return false;
                RemoveValue(name);
            }

            Values.Add(new Value
            {
                Name = name ?? "",
                Type = type,
                Data = data,
                Processes = new List<string>(processes ?? new string[0]),
                ProtectedProcessesOnly = protectedOnly
            });
            return true;
        }
    }
}
