using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using nshared.Serialization;
using PrileRex.Drivers.Tst;
using PrileRex.Drivers.Tst.Registry;
using Xunit;

namespace ThinKiosk.Tests.NShared
{
    public class NSharedTests
    {
        private static T RoundTrip<T>(Message message, System.Runtime.CompilerServices.ITuple tuple, Func<IntPtr, uint, T> read)
        {
            var size = message.SizeOf(tuple);
            var buffer = Marshal.AllocHGlobal((int)size);
            try
            {
                message.Serialize(tuple, buffer, size);
                return read(buffer, size);
            }
            finally { Marshal.FreeHGlobal(buffer); }
        }

        [Fact]
        public void MessageSerialisedAndDeserialisedComesBackEqual()
        {
            var message = new Message();
            var sent = (true, 7u, "C:\\Apps\\app.exe", new List<string> { "a", "" }, new byte[] { 1, 2, 3 }, ulong.MaxValue);

            var back = RoundTrip(message, sent, (b, s) => message.Deserialize<bool, uint, string, List<string>, byte[], ulong>(b, s));

            Assert.Equal(sent.Item1, back.Item1);
            Assert.Equal(sent.Item2, back.Item2);
            Assert.Equal(sent.Item3, back.Item3);
            Assert.Equal(sent.Item4, back.Item4);
            Assert.Equal(sent.Item5, back.Item5);
            Assert.Equal(sent.Item6, back.Item6);
        }

        [Fact]
        public void RegistryKeyRoundTripsWithItsValues()
        {
            var message = new Message(new RegistrySerializer());
            var key = Key.NewKey(@"HKLM\SOFTWARE\Test");
            key.AddRegSZ("Name", "value", new[] { "app.exe" }, true);
            key.AddRegDWORD("Count", 5, null, true);
            key.AddRegSZ("name", "replaced", null, true);

            var back = (Key)RoundTrip(message, Tuple.Create(key), (b, s) => message.Deserialize<Key>(b, s)).Item1;

            Assert.Equal(key.KeyName, back.KeyName);
            Assert.Equal(2, back.Values.Count);
            Assert.Equal(BitConverter.GetBytes(5u), back.Values[0].Data);
            Assert.Equal("replaced\0", System.Text.Encoding.Unicode.GetString(back.Values[1].Data));
        }

        [Fact]
        public void BufferOverflowAndShortInputThrow()
        {
            var message = new Message();
            var buffer = Marshal.AllocHGlobal(16);
            try
            {
                Assert.Throws<InvalidOperationException>(() => message.Serialize(Tuple.Create("a long string"), buffer, 16));
                Marshal.WriteInt32(buffer, 100);
                Assert.Throws<InvalidOperationException>(() => message.Deserialize<string>(buffer, 16));
            }
            finally { Marshal.FreeHGlobal(buffer); }
        }

        [Fact]
        public void FilterInterfaceRunsUpToTheCommsLibraryAndRefusesKeysWhenNotConnected()
        {
            var filter = new FilterInterface(null, null, null, null, null, null, null);

            Assert.Throws<InvalidOperationException>(() => filter.ApplyRegSZ(@"HKLM\SOFTWARE\Test", "Name", "v"));
            Assert.Null(filter.FindKey(@"HKLM\SOFTWARE\Test"));
            Assert.Throws<DllNotFoundException>(() => filter.Connect());
        }
    }
}
