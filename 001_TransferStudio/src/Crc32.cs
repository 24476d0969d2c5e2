using System;
using System.IO;

namespace TransferStudio
{
	/// <summary>
	/// CRC-32 as ZMODEM uses it (reflected polynomial 0xEDB88320, start and final XOR 0xFFFFFFFF).
	/// </summary>
	internal class Crc32
	{
		private static readonly uint[] table = MakeTable();
		private uint crc = 0xFFFFFFFF;

		private static uint[] MakeTable()
		{
			uint[] t = new uint[256];
			for (uint n = 0; n < 256; n++)
			{
				uint c = n;
				for (int k = 0; k < 8; k++)
				{
					c = ((c & 1) != 0) ? (0xEDB88320 ^ (c >> 1)) : (c >> 1);
				}
				t[n] = c;
			}
			return t;
		}

		public void Update(byte b)
		{
			crc = table[(crc ^ b) & 0xFF] ^ (crc >> 8);
		}

		public void Update(byte[] buffer, int offset, int count)
		{
			for (int i = 0; i < count; i++)
			{
				Update(buffer[offset + i]);
			}
		}

		public uint Value
		{
			get { return crc ^ 0xFFFFFFFF; }
		}

		public static uint QuickValue(byte[] buffer, int offset, int count)
		{
			Crc32 c = new Crc32();
			c.Update(buffer, offset, count);
			return c.Value;
		}

		/// <summary>
		/// CRC of the next count bytes of the stream (fewer if it ends first).
		/// </summary>
		public static uint QuickValue(Stream stream, long count)
		{
			Crc32 c = new Crc32();
			byte[] buffer = new byte[4096];
			int n;
			while (count > 0 && (n = stream.Read(buffer, 0, (int)Math.Min(buffer.Length, count))) > 0)
			{
				c.Update(buffer, 0, n);
				count -= n;
			}
			return c.Value;
		}
	}
}
