/*
 * Receives files over the XMODEM and YMODEM protocols on the inherited connection, using the
 * inherited key, protocol and preferCrc state. PeekNextFile starts a YMODEM transfer, then reads
 * block 0 to get the file name and length. DownloadFile reads data blocks into the stream until
 * the sender's EOT. Both use WaitForFirstSector to prompt the sender with 'C' or NAK, and
 * ReceiveSector to check, ACK or NAK each block. EndSession sends a cancel burst when the session
 * failed.
 */
using System;
using System.IO;
using CommStudio;

namespace TransferStudio
{
	internal class TransferProtocolXYModemDownload : TransferProtocolXYModemBase
	{
		public TransferProtocolXYModemDownload(Transfer2 Transfer, TransferProtocol protocol):base(Transfer, protocol)
		{
		}
		
		public override void BeginSession()
		{
			base.BeginSession ();
		}

		public override void EndSession(bool success)
		{
			// The base EndSession runs in finally, so it still runs if the cancel write throws.
			try
			{
				if (!success)
				{
					// Send a few CAN (24), along with BS (8)s
					byte[] data = new byte[] {(byte)24, (byte)24, (byte)24, (byte)24, (byte)24, (byte)24, (byte)24, (byte)24, (byte)8, (byte)8, (byte)8, (byte)8, (byte)8, (byte)8, (byte)8, (byte)8};
					connection.Write(data, 0, data.Length, key);
				}
			}
			finally
			{
				base.EndSession (success);
			}
		}

		public override void DownloadFile(Stream outputStream, TransferFileInfo remoteFileInfo)
		{
			int expectedSector = 0;
			long remainingLength = remoteFileInfo.Length;
			outputStream.SetLength(0);

			WaitForFirstSector ();
			while (true)
			{
				XModemSector sector = ReceiveSector ();
				if (sector == null)
				{
					// On EOT with a known length, the stream is set to that exact length, which
					// drops the padding of the last block.
					if (remoteFileInfo.Length > 0)
						outputStream.SetLength(remoteFileInfo.Length);
					break;
				}
				
				// Block numbers are one byte on the wire, so the counter is compared modulo 256;
				// with expectedSector 255, block 0 matches (255 + 1) & 0xFF = 0.
				if (sector.Index != (expectedSector & 0xFF))
				{
					if (sector.Index == ((expectedSector + 1) & 0xFF))
						expectedSector++;
					else
						throw new TransferException("Sector out of sequence");
				
					if (remoteFileInfo.Length > 0)
					{
						// When the header gave a length, the write is capped at remainingLength
						// bytes.
						outputStream.Write(sector.Data, 0, (int)(Math.Min(sector.Data.Length, remainingLength)));
					}
					else
					{
						outputStream.Write(sector.Data, 0, sector.Data.Length);
					}
					ReportProgress (outputStream.Position, sector.Data.Length);
				}
			}
		}

		public override TransferFileInfo PeekNextFile()
		{
			TransferFileInfo fileInfo = null;

			// Plain XMODEM has no header block, so a nameless entry with length 0 is returned
			// without reading from the line.
			if (protocol != TransferProtocol.Ymodem)
				return new TransferFileInfo("", DateTime.MinValue, 0);

			WaitForFirstSector ();
			XModemSector sector = ReceiveSector ();
			if (sector != null)
			{
				System.Text.ASCIIEncoding encoding = new System.Text.ASCIIEncoding();

				// Header fields are ended by a space or a NUL.
				byte[] delimiter = new byte[] {32, 0};
				int index = ScanUntil(sector.Data, 0, delimiter);				
				string name = "";
				DateTime date = DateTime.MinValue;
				long length = 0;

				if (sector.Index != 0)
					throw new TransferException("First sector out of sequence.");

				// An empty name (first byte NUL) leaves fileInfo null, as it does when no block
				// arrives.
				if (index > 0)
				{
					name = encoding.GetString(sector.Data, 0, index);
					int end_index = ScanUntil(sector.Data, index+1, delimiter);
					if (end_index > index)
					{
						for (int i=index+1; i<end_index; i++)
						{
							// Length is decimal ASCII; "1024" gives ((1*10+0)*10+2)*10+4 = 1024.
							length = length*10 + (sector.Data[i]-'0');
						}

						int timestamp_end = ScanUntil(sector.Data, end_index+1, delimiter);
						if (timestamp_end > end_index)
						{
							long timestamp = 0;
							for (int i = end_index+1; i<timestamp_end; i++)
							{
								// The field after the length is read as octal digits.
								timestamp = timestamp*8 + (sector.Data[i]-'0');
							}
						}						
					}
					fileInfo = new TransferFileInfo(name, date, length);
				}
			}
			return fileInfo;
		}

		private void WaitForFirstSector()
		{
			// The first byte tells the sender the mode: 'C' asks for CRC-16 and NAK asks for an
			// additive checksum.
			byte startChar = (preferCrc) ? (byte)'C' : NAK;
			connection.Flush(true);
			connection.ReadTimeOut = 3000;
			for (int i=0; i<10;i++)
			{
				// For XmodemCrc, from the seventh prompt onward (i > 5) it falls back to NAK and
				// checksum mode.
				if (i > 5 && protocol == TransferProtocol.XmodemCrc)
				{
					startChar = NAK;
					preferCrc = false;
				}
				connection.Write(startChar, key);
				if (connection.WaitForInput(1))
				{
					int c;
					// Peek leaves SOH or STX unread, so ReceiveSector reads it as the block
					// header.
					switch (c = connection.Peek(key))
					{
						case SOH:
						case STX:
							return;
						case CAN:
							connection.Read(key);
							connection.WaitForInput(1);
							// A single CAN is dropped as noise; only two in a row end the
							// transfer.
							if (CAN != connection.Peek(key))
								continue;

							throw new TransferRemoteCanceledException();
						default:
							connection.Read(key);
							break;
					}
				}
			}
		}

		/// <summary>
		/// Returns the index of the first byte at or after start that matches any byte in what, or
		/// -1 if none does.
		/// </summary>
		private int ScanUntil(byte[] array, int start, byte[] what)
		{
			for (int i=start; i<array.Length; i++)
			{
				for (int j=0; j<what.Length; j++)
				{
					if (array[i] == what[j])
						return i;
				}
			}
			return -1;
		}

		private XModemSector ReceiveSector()
		{
			int sectorSize;
			byte[] s = new byte[2];
			for (int attempts=0; attempts<10; attempts++)
			{
				
				// Each retry flushes input and sends NAK so the sender repeats the block; after 10
				// failed attempts it throws.
				if (attempts > 0)
				{
					connection.Flush(true);
					connection.Write(NAK, key);
				}
				
				connection.ReadTimeOut = 1000;

				if (!WaitForInput(1))
						continue;

				switch (connection.Read(key))
				{
					case EOT: //End of transmission
					{
						connection.Write(ACK, key); // ACK
						return null;
					}
					case CAN: // Cancel
					{
						WaitForInput(1);
						if (connection.Peek(key) != CAN)
							continue;
						
						throw new TransferRemoteCanceledException();
					}
					case SOH:
					{
						sectorSize = 128;
					}
					break; 
					case STX:
					{
						sectorSize = 1024;
					}
					break;
				    default: continue;
				}				
				
				
				connection.ReadTimeOut = 1000;

				// The wait covers the block number, its complement, the data and a 2-byte CRC or
				// 1-byte checksum; a 128-byte block with CRC needs 132 bytes.
				if (WaitForInput(sectorSize + (preferCrc ? 4 : 3)))
				{
					
					// The second byte must be the ones' complement of the block number, e.g. 0x01
					// followed by 0xFE.
					if (2 != connection.Read(s, 0, 2, key) || s[0] != (s[1] ^ 0xFF))
						continue;
					
					// Failed to read full sector
					byte[] data = new byte[sectorSize];
					if (sectorSize != connection.Read(data, 0, sectorSize, key))
						continue;
					
					if (preferCrc)
					{
						byte[] crc = new byte[2];
						if (2 != connection.Read(crc, 0, 2, key))
							continue;
						// The CRC arrives high byte first.
						short checksum1 = (short)((crc[0]<<8) + crc[1]);
						short checksum2 = newCrc16.Crc(data, 0, sectorSize);
						if (checksum2 != checksum1)
						{
							continue;
						}
					}
					else
					{
						byte[] cksum = new byte[1];
						int checksum1 = 0;
						int checksum2 = 0;
						if (1 != connection.Read(cksum, 0, 1, key))
							continue;
						checksum1 = cksum[0];

						for (int i=0; i<sectorSize; i++)
						{
							// The checksum is the sum of the data bytes modulo 256.
							checksum2 = (checksum2 + data[i]) % 256;
						}
						if (checksum2 != checksum1)
						{
							continue;
						}
						
					}
					connection.Write(ACK, key);
					return new XModemSector(s[0], data);
				}
			}
			throw new TransferException("Too many errors.");
		}
	}
}
