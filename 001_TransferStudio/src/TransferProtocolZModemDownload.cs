using System;
using System.IO;
using System.Text;

namespace TransferStudio
{
	/// <summary>
	/// ZMODEM receiver. PeekNextFile sends ZRINIT and answers until a ZFILE (the file's name, length
	/// and time) or a ZFIN (end of session, null). DownloadFile asks for the data with ZRPOS and takes
	/// data subpackets until ZEOF; a bad subpacket or a lost header asks again from the last good
	/// position. Ten failures in a row end the session with "Too many errors.", as the XMODEM
	/// receiver does.
	/// </summary>
	internal class TransferProtocolZModemDownload : TransferProtocolZModemBase
	{
		private const int maxErrors = 10;
		private const int maxSubpacketLength = 8192;

		public TransferProtocolZModemDownload(Transfer2 Transfer, TransferProtocol protocol) : base(Transfer, protocol)
		{
		}

		public override void EndSession(bool success)
		{
			try
			{
				if (!success)
				{
					// Send a few CAN (24), along with BS (8)s
					byte[] data = new byte[] {24, 24, 24, 24, 24, 24, 24, 24, 8, 8, 8, 8, 8, 8, 8, 8};
					connection.Write(data, 0, data.Length, key);
				}
			}
			finally
			{
				base.EndSession(success);
			}
		}

		public override TransferFileInfo PeekNextFile()
		{
			for (int errors = 0; errors < maxErrors; errors++)
			{
				// Full duplex, can receive while writing, CRC-32 welcome.
				ZModemHeader init = new ZModemHeader(ZModemHeaderType.ZRINIT);
				init.Flag0 = (byte)(CANFDX | CANOVIO | CANFC32);
				WriteHex(init);

				ZModemHeader h = ReadHeader();
				if (h == null)
					continue;

				switch (h.Type)
				{
					case ZModemHeaderType.ZFILE:
						MemoryStream info = new MemoryStream();
						if (ReadSubpacket(info) < 0)
							continue;
						return ParseFileInfo(info.ToArray());
					case ZModemHeaderType.ZSINIT:
						// The sender's attention string is not needed.
						if (ReadSubpacket(new MemoryStream()) >= 0)
							WriteHex(new ZModemHeader(ZModemHeaderType.ZACK, 1));
						break;
					case ZModemHeaderType.ZFIN:
						WriteHex(new ZModemHeader(ZModemHeaderType.ZFIN));
						// The sender signs off with "OO".
						connection.ReadTimeOut = 1000;
						for (int i = 0; i < 2 && PeekByte() == 'O'; i++)
							ReadRaw();
						return null;
					case ZModemHeaderType.ZCAN:
					case ZModemHeaderType.ZABORT:
						throw new TransferRemoteCanceledException();
				}
			}
			throw new TransferException("Too many errors.");
		}

		public override void DownloadFile(Stream outputStream, TransferFileInfo remoteFileInfo)
		{
			long position = 0;
			int errors = 0;
			outputStream.SetLength(0);
			WriteHex(new ZModemHeader(ZModemHeaderType.ZRPOS, position));
			while (true)
			{
				ZModemHeader h = ReadHeader();
				if (h == null || (h.Type == ZModemHeaderType.ZDATA && h.Position != position))
				{
					if (++errors >= maxErrors)
						throw new TransferException("Too many errors.");
					WriteHex(new ZModemHeader(ZModemHeaderType.ZRPOS, position));
					continue;
				}
				switch (h.Type)
				{
					case ZModemHeaderType.ZDATA:
						MemoryStream data = new MemoryStream();
						while (true)
						{
							if (cancel)
								throw new TransferLocalCanceledException();
							data.SetLength(0);
							int end = ReadSubpacket(data);
							if (end < 0)
							{
								if (++errors >= maxErrors)
									throw new TransferException("Too many errors.");
								WriteHex(new ZModemHeader(ZModemHeaderType.ZRPOS, position));
								break;
							}
							errors = 0;
							outputStream.Write(data.GetBuffer(), 0, (int)data.Length);
							position += data.Length;
							ReportProgress(position, (int)data.Length);
							if (end == ZCRCQ || end == ZCRCW)
								WriteHex(new ZModemHeader(ZModemHeaderType.ZACK, position));
							if (end == ZCRCW || end == ZCRCE)
								break;
						}
						break;
					case ZModemHeaderType.ZEOF:
						// A ZEOF for another position is stale and is passed over.
						if (h.Position == position)
							return;
						break;
					case ZModemHeaderType.ZFILE:
						// The sender missed the ZRPOS and repeats the file header.
						ReadSubpacket(new MemoryStream());
						WriteHex(new ZModemHeader(ZModemHeaderType.ZRPOS, position));
						break;
					case ZModemHeaderType.ZCAN:
					case ZModemHeaderType.ZABORT:
						throw new TransferRemoteCanceledException();
					case ZModemHeaderType.ZFIN:
						throw new TransferException("The sender ended the session inside a file.");
				}
			}
		}

		/// <summary>
		/// Reads one data subpacket into data. Returns its end marker (ZCRCE/G/Q/W) when the CRC
		/// (CRC-32 after a ZBIN32 header, else CRC-16) is right, -1 on a bad CRC, escape or timeout.
		/// </summary>
		private int ReadSubpacket(MemoryStream data)
		{
			try
			{
				while (data.Length <= maxSubpacketLength)
				{
					int c = ReadEncoded();
					if (c < 0 || c == GOTCAN)
						return -1;
					if ((c & GOTOR) == 0)
					{
						data.WriteByte((byte)c);
						continue;
					}
					byte end = (byte)(c & 0xFF);
					byte[] bytes = data.GetBuffer();
					if (receivedCrc32)
					{
						Crc32 crc32 = new Crc32();
						crc32.Update(bytes, 0, (int)data.Length);
						crc32.Update(end);
						uint actual = 0;
						for (int i = 0; i < 4; i++)
						{
							int b = ReadEncoded();
							if (b < 0 || b > 0xFF)
								return -1;
							actual |= (uint)b << (8 * i);
						}
						return (actual == crc32.Value) ? end : -1;
					}
					short crc = newCrc16.Crc(bytes, 0, (int)data.Length);
					crc = newCrc16.Crc(end, crc);
					int hi = ReadEncoded();
					int lo = ReadEncoded();
					if (hi < 0 || hi > 0xFF || lo < 0 || lo > 0xFF)
						return -1;
					return ((short)((hi << 8) | lo) == crc) ? end : -1;
				}
				return -1;
			}
			catch (ZModemReadTimeOutException)
			{
				return -1;
			}
		}

		/// <summary>
		/// "name\0length mtime mode ...": length in decimal, mtime in octal seconds since 1970 (UTC);
		/// all after the name is optional.
		/// </summary>
		private static TransferFileInfo ParseFileInfo(byte[] info)
		{
			int nul = Array.IndexOf(info, (byte)0);
			if (nul < 0)
				nul = info.Length;
			string name = Encoding.ASCII.GetString(info, 0, nul);
			string[] fields = (nul + 1 < info.Length) ? Encoding.ASCII.GetString(info, nul + 1, info.Length - nul - 1).TrimEnd('\0').Split(' ') : new string[0];
			long length = 0;
			DateTime lastWriteTime = DateTime.MinValue;
			if (fields.Length > 0 && fields[0].Length > 0)
				length = long.Parse(fields[0]);
			if (fields.Length > 1 && fields[1].Length > 0)
			{
				long seconds = Convert.ToInt64(fields[1], 8);
				if (seconds > 0)
					lastWriteTime = new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc).AddSeconds(seconds);
			}
			return new TransferFileInfo(name, lastWriteTime, length);
		}
	}
}
