/*
 * Wraps a pipe so that a caller can write one whole request and then read the peer's whole reply.
 */
using System;
using System.IO.Pipes;

namespace PrileRex.VDA.Horizon
{
    internal class ByteStream
    {
        private readonly PipeStream _stream;

        public ByteStream(PipeStream stream)
        {
            _stream = stream;
        }

        public byte[] ReadBytes()
        {
            var fullBytes = new byte[0];
            var offset = 0;

            var bytes = new byte[8192];
            while (true)
            {
                // Read returns 0 when the peer ends the stream, so the loop blocks until then. For
                // example, reads of 8192 and then 100 bytes yield an 8292-byte array, with each
                // pass copying everything read so far.
                var length = _stream.Read(bytes, 0, 8192);
                if (length == 0) break;

                var oldBytes = fullBytes;
                fullBytes = new byte[offset + length];

                if (offset > 0) Array.Copy(oldBytes, 0, fullBytes, 0, offset);
                Array.Copy(bytes, 0, fullBytes, offset, length);
                offset += length;
            }

            return fullBytes;
        }

        public int WriteBytes(byte[] buffer)
        {
            _stream.Write(buffer, 0, buffer.Length);
            // Flushes so that the request leaves before ReadBytes starts waiting for the reply.
            _stream.Flush();
            return buffer.Length;
        }
    }
}
