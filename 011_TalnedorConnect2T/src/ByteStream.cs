/*
 * Collects bytes in memory, then reads them back one at a time. Text is encoded with the encoding
 * given at construction. It can be left-padded with '0' to a set width, and raw byte arrays and
 * single bytes can also be written. Every write moves the stream position forward, so a caller
 * must call SeekTo before ReadByte to read from the start. Dispose closes the wrapped
 * MemoryStream, including one passed in from outside.
 */
using System;
using System.Text;
using System.IO;

namespace Talnedor.Connect2T
{
    class ByteStream : IDisposable
    {
        private MemoryStream _stream;
        private Encoding _encoding;

        public ByteStream(Encoding enc)
        {
            this._stream = new MemoryStream();
            this._encoding = enc;

        }

        /// <summary>
        /// Uses the caller's stream as is, at its current position, and takes ownership of it,
        /// since Dispose disposes it.
        /// </summary>
        public ByteStream(MemoryStream ms, Encoding enc)
        {
            this._stream = ms;
            this._encoding = enc;

        }


        public MemoryStream ByteStreamData
        {
            get { return _stream; }
        }


        public long Length
        {
            get { return _stream.Length; }
        }

        public void Write(string datastring)
        {
            // A null or empty string writes nothing.
            if (!string.IsNullOrEmpty(datastring))
            {
                byte[] data = _encoding.GetBytes(datastring);
                _stream.Write(data, 0, data.Length);
            }
        }

        public void Write(string datastring, int length)
        {
            if (!string.IsNullOrEmpty(datastring))
            {
                // Padding never truncates. Length 5 turns "42" into "00042", but "1234567" stays
                // seven characters. An empty string still writes nothing.
                byte[] data = _encoding.GetBytes(datastring.PadLeft(length, '0'));
                _stream.Write(data, 0, data.Length);
            }
        }

        public void Write(byte[] data)
        {
            if (data != null)
            {
                _stream.Write(data, 0, data.Length);
            }
        }

        public void WriteByte(byte data)
        {
            _stream.WriteByte(data);
        }

        public byte ReadByte()
        {
            return (byte)_stream.ReadByte();
        }

        public void SeekTo(long offset)
        {
            _stream.Seek(offset, SeekOrigin.Begin);
        }

        #region IDisposable Members
        /// <summary>
        /// Releases the underlying stream.
        /// </summary>
        public void Dispose()
        {
            _stream.Dispose();
        }

        #endregion
    }
}
