namespace TransferStudio
{
	using System;
	using System.IO;
	using System.Text;
	using CommStudio;
	using System.Diagnostics;

	/// <summary>
	/// Flow control is performed entirely by control characters.  XMODEM packets (sectors) are always
	/// of the form described in the table below.
	/// 
	/// Byte 	Contents 							Encoding
	/// ---- 	-------- 							--------
	///  0		<SOH> 								01 hex
	///  1		<blk #> such that blk # mod 256 = n 1 <= n <= 255
	///  2		255-<blk #> 						One's complement of block number
	///  3-130	<up to 128 bytes of user data> 		
	///  131	<checksum> Sum modulo 256 of bytes 3-130 inclusive
	/// 
	/// In summary the flow is...
	/// 
	/// Receiver											Transmitter
	/// --------											-----------
	///  NAK										-->
	///											<--		SOH 01 FE -- 128 bytes of data -- checksum
	///  NAK (in the case of error)--> (this needs to be flushed)
	///											<--		SOH 01 FE -- 128 bytes of data -- checksum
	///  ACK										-->
	/// 											<--		SOH 02 FD -- 128 bytes of data -- checksum
	/// 											<--		SOH 03 FC -- 128 bytes of data -- checksum
	/// 											<--		EOT (need to respond to this byte)
	///  ACK										-->
	/// 
	/// If the receiver decides that it has had enough of the errors, it can cancel the transfer,
	/// even when the transmitter is in the middle of sending a file.  The receiver responds to the
	/// transmitter's <SOH> with CAN CAN.
	/// 
	/// The canceled transfer (CAN) is encoded as the two byte sequence 18 18 hex (a single 24 decimal).
	/// 
	/// This protocol does not specify or require any particular action after a node cancels.
	/// 
	/// From the YMODEM Transfer Protocol
	/// 
	/// "Error detection improved via CRC."
	/// "Start up by sending C. This can help break the NAK dead spot."
	/// 
	/// Additionally
	/// 
	/// The XMODEM-1K protocol uses alternative STX<blk><255-blk>D1..D1024<2-byte CRC> for 1024 byte blocks
	/// </summary>
	internal class TransferProtocolXYModemUpload : TransferProtocolXYModemBase
	{
		private bool useCrc;
		// YMODEM: after a file's EOT the receiver asks for the next header (or the empty one that
		// ends the batch) with a fresh 'C'; it purges its input before asking, so nothing may be
		// sent before that 'C' has arrived.
		private bool awaitingNextHeaderRequest;
		public TransferProtocolXYModemUpload(Transfer2 Transfer, TransferProtocol protocol) : base(Transfer, protocol)
		{
			this.useCrc = true;
		}
		
		public override void BeginSession()
		{
			base.BeginSession();
			
			// Purge all data in port
			connection.Flush(true);
			
			// Wait for an NAK or C before sending data
			WaitForNAKorC();
			awaitingNextHeaderRequest = false;
		}
		
		public override void EndSession(bool success)
		{
			try
			{
				if (success)
				{
					if (this.hasFileInfoSector)
					{
						if (awaitingNextHeaderRequest)
							WaitForNAKorC();
						// Write the null sector (indicating end of data)
						byte[] fileSector = new byte[(128)];
						fileSector.Initialize();
						SendSector((byte)0, fileSector);
					}
				}
				else
				{
					// Send cancel sequence
					byte[] cancelSequence = new byte[] {0x18, 0x18, 0x18, 0x18, 0x18, 0x18, 0x18, 0x18, 8, 8, 8, 8, 8, 8, 8, 8};
					connection.Write(cancelSequence, 0, cancelSequence.Length, key);
				}
			}
			finally
			{
				base.EndSession(success);
			}
		}
		
		public override void UploadFile(Stream inputStream, TransferFileInfo remoteFileInfo)
		{
			if (this.hasFileInfoSector)
			{
				double fileTime = (remoteFileInfo.LastWriteTime == DateTime.MinValue) ? 0 : remoteFileInfo.LastWriteTime.ToUniversalTime().Subtract((new DateTime(1970, 1, 1)).ToUniversalTime()).TotalSeconds;
				string filename = (remoteFileInfo.Filename.Length == 0) ? "untitled" : remoteFileInfo.Filename.ToLower();
				string x = String.Format("{0}\0{1} {2}", filename, remoteFileInfo.Length, fileTime);
				byte[] xb = Encoding.ASCII.GetBytes(x);
				
				// Sector length
				byte[] firstSector;
				if (xb.Length < 128)
					firstSector = new byte[128];
				else
					firstSector = new byte[1024];
				
				firstSector.Initialize();
				xb.CopyTo(firstSector, 0);

				if (awaitingNextHeaderRequest)
					WaitForNAKorC();
					
				// Write the first sector (containing the filename, size and date)
				SendSector((byte)0, firstSector);
			
				// Wait for first confimation
				//
				WaitForNAKorC();
			}

			byte sectorNumber = 1;
			while (inputStream.Position < inputStream.Length)
			{
				// Determine sector length
				int bytesToRead = (int)Math.Min((preferLargeSectors) ? 1024 : 128, (inputStream.Length - inputStream.Position));
				
				// Determine sector length
				byte[] sector;
					
				if (bytesToRead > 128)
					sector = new byte[1024];
				else
					sector = new byte[128];
				
				// Read sector
				inputStream.Read(sector, 0, bytesToRead);
				
				// Pad remainder of sector with 26 (CTRL+Z)
				for (int i = bytesToRead; i < sector.Length; i++)
					sector[i] = CTRLZ;
				
				// Write sector
				SendSector(sectorNumber, sector);
				
				// Increment sector number
				if (sectorNumber == byte.MaxValue)
					sectorNumber = 0;
				else
					sectorNumber++;

				ReportProgress(inputStream.Position, bytesToRead);
			}
						
			// Send an end of transmission
			SendEOT();
			awaitingNextHeaderRequest = true;
		}
		
		private void SendSectorWithoutConfirmation(byte sectorIndex, byte[] data)
		{
			byte[] header = new byte[]
				{
					(data.Length == 1024) ? (byte)2 : (byte)1,	// STX Character
					(byte)sectorIndex,							// Sector Index
					(byte)~sectorIndex							// One's complement of the sector index
				};
			
			connection.Write(header, 0, header.Length, key);
			
			// Write data
			connection.Write(data, 0, data.Length, key);
			
			// Write CRC or Checksum
			if (useCrc)
			{
				short crc = newCrc16.Crc(data, 0, data.Length);
				byte[] crcBytes = new byte[2];
				crcBytes[0] = (byte)((crc >> 8) & 0xff);
				crcBytes[1] = (byte)(crc & 0xff);
				
				connection.Write(crcBytes, 0, crcBytes.Length, key);
			}
			else // use checksum
			{
				int checkSum = 0;
			
				for (int i = 0; i < data.Length; i++)
					checkSum += data[i];
				
				connection.Write((byte)(checkSum & 0xff), key);
			}
		}
		
		// We need our own convert to octal, beacause we need to deal with doubles
		// This might not pad properly with zeros
		private string DoubleToOctalString(double n)
		{
			StringWriter sw = new StringWriter();
			
			if (Math.Floor(n) != n)
				throw new ArgumentException();
			
			if (n == 0)
			{
				sw.Write("0");
				return sw.ToString();
			}
			if (n < 0)
			{
				n = -n;
				sw.Write("-");
			}
			while (n > 0)
			{
				sw.Write((char)('0' + n % 8));
				n = Math.Floor(n / 8);
			}

			return sw.ToString();
		}
		
		private void WaitForNAKorC()
		{
			// Read the NAK or 'C' sent by the receiver
			connection.ReadTimeOut = 1000;
			for (int i = 0; i < 10; i++)
			{
				if (WaitForInput(1))
				{
					switch (connection.Read(key))
					{
						case 21:	// NAK
							useCrc = false;
#if DEBUG
						Trace.WriteLine("Got NAK");	
#endif
							return;
						case (int)'C':	// CRC
							useCrc = true;
#if DEBUG
						Trace.WriteLine("Got CRC");	
#endif
							return;
					}
				}
			}
			
			throw new TransferException("Error waiting for NAK or C.");			
		}
		
		private void SendEOT()
		{
			connection.ReadTimeOut = 1000;
			
			// Send up to 10 EOTs
			for (int i = 0; i < 10; i++)
			{
				connection.Write((byte)4, key);	// EOT
				
				WaitForInput(1);
				switch (connection.Read(key))
				{
					case 6:
#if DEBUG
						Trace.WriteLine("ACK");	
#endif
						return;
					
					case 24:	// Cancel
						WaitForInput(1);
						if (connection.Peek(key)  == 24)
						{
							connection.Read(key);
#if DEBUG
							Trace.WriteLine("CAN");	
#endif
							throw new TransferRemoteCanceledException();
						}
						break;
				}
			}
			
			throw new TransferException("No confirmation at end of transfer.");
		}
		
		private void SendSector(byte sectorIndex, byte[] data)
		{
			SendSectorWithoutConfirmation(sectorIndex, data);
			
			connection.Flush(false, data.Length * 100);
			
			// A good transmission is ACK or C (CRC)
			// A bad transmission is NAK or C (CRC)
			//
			const int maxErrorCount = 10;
			for (int errorCount = 0; errorCount < maxErrorCount; errorCount++)
			{
				int k = (WaitForInput(1)) ? connection.Read(key) : -1;
#if DEBUG
				Trace.WriteLine(string.Format("k = {0}", k));
#endif
				switch (k)
				{
					case -1:	// Timed out
						continue;
			
					case 6:	// ACK
						return;
				
					case 21:	// NAK - program is requesting data be re-sent
						SendSectorWithoutConfirmation(sectorIndex, data);
						connection.Flush(false, data.Length * 100);
						continue;
			
					case 24:	// Cancel (CAN CAN)
						WaitForInput(1);
						if (connection.Peek(key) == 24)
						{
							connection.Read(key);
							throw new TransferRemoteCanceledException();
						}
						continue;
			
				}
					
				// This is a garbage response, so flush some data
				//
				int garbageCount = 0;
				bool trying = true;	
				
				while (connection.WaitForInput(1) && trying)
				{
					switch (connection.Peek(key))
					{
						case -1:	// Timed out
							garbageCount++;
							break;
						case 6:		// ACK
						case 21:	// NAK
						case 24:	// CAN
							trying = false;
							break;
						default:
							connection.Read(key);
							garbageCount++;
							break;
					}
					
					if (garbageCount >= maxErrorCount)
						throw new TransferException("Garbage count exceeded.");
				}
			}
			
			throw new TransferException("Error count exceeded.");
		}
	}
	
}
