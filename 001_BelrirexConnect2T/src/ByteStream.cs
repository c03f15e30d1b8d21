/*
 * Accumulates bytes in a MemoryStream, encoding strings with the encoding given at construction,
 * and can seek and read back single bytes. The stream is either created fresh or taken from the
 * caller, and Dispose disposes it in both cases. Null or empty strings and null arrays write
 * nothing.
 */
using System;
using System.IO;
using System.Text;

namespace Belrirex.Connect2T
{
	class ByteStream : IDisposable
	{
		private MemoryStream _stream;
		private Encoding _encoding;

		public ByteStream(Encoding enc)
		{
			_stream = new MemoryStream();
			_encoding = enc;
		}
		public ByteStream(MemoryStream ms, Encoding enc)
		{
			_stream = ms;
			_encoding = enc;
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
			if (!string.IsNullOrEmpty(datastring))
			{
				byte[] data = _encoding.GetBytes(datastring);
				_stream.Write(data, 0, data.Length);
			}
		}
		/// <summary>
		/// Left-pads with '0' to the given width before encoding, so ("42", 4) writes the bytes of
		/// "0042"; longer strings are written whole, not cut.
		/// </summary>
		public void Write(string datastring, int length)
		{
			if (!string.IsNullOrEmpty(datastring))
			{
				byte[] data = _encoding.GetBytes(datastring.PadLeft(length, '0'));
				_stream.Write(data, 0, data.Length);
			}
		}
		public void Write(byte[] data)
		{
			if (data != null)
				_stream.Write(data, 0, data.Length);
		}
		public void WriteByte(byte data)
		{
			_stream.WriteByte(data);
		}
		public byte ReadByte()
		{
			return ((byte)_stream.ReadByte());
		}
		public void SeekTo(long offset)
		{
			_stream.Seek(offset, SeekOrigin.Begin);
		}
		public void Dispose()
		{
			_stream.Dispose();
		}
	}
}
