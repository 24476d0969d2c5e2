namespace TransferStudio
{
	using System;
	using System.Text;
	using System.IO;
	using System.Timers;
	using CommStudio;
	using System.Diagnostics;

	
	/// <summary>
	/// </summary>
	internal class TransferProtocolZModemUpload : TransferProtocolZModemBase
	{
		private int sectorLength = 1024;
		private int writeWindow = 4096;
		private bool useEscape8;
		private int resendCount;
		private Stream inputStream;
		
		public TransferProtocolZModemUpload(Transfer2 Transfer, TransferProtocol protocol) : base(Transfer, protocol)
		{
		}
		
		public override void BeginSession()
		{
			base.BeginSession();
			
			// Send initial command
			//
			Write(new byte[]{(byte)'r', (byte)'z', (byte)'\r'});
				
			// Send intial data packet
			//
			WriteHex(new ZModemHeader(ZModemHeaderType.ZRQINIT));
				
			for (int errors=0; errors<10; errors++)
			{
				ZModemHeader h = ReadHeader();
				
				// If no response try again
				//
				if (h == null)
					continue;
				
				switch (h.Type)
				{
					case ZModemHeaderType.ZCHALLENGE:
						// Respond to a ZCHALLENGE request with a ZACK
						//
						WriteHex(new ZModemHeader(ZModemHeaderType.ZACK, h.Position));
						break;
					case ZModemHeaderType.ZCOMMAND:
						// Dont run remote commands
						//
						WriteHex(new ZModemHeader(ZModemHeaderType.ZRQINIT));
						break;
					case ZModemHeaderType.ZRINIT:			// Receiver Ready to receive file info
						// Set the crc32 bit if requested
						this.writeCrc32	= ((h.Flag0 & 0x20) != 0);
						this.useEscape8 = ((h.Flag0 & 0x80) != 0);
						if ((h.Flag0 & 0x01) == 0)	// Does the receiver support full duplex?
							this.writeWindow = 0;
												
						// Go to data sending mode
						return;
						
					case ZModemHeaderType.ZRQINIT:
						// If the receiver is sending a ZRQINIT, it is waiting for an answer from us...so respond
						if (h.Flag0 != 18)
							WriteHex(new ZModemHeader(ZModemHeaderType.ZNAK));
						break;
						
					case ZModemHeaderType.ZCAN:		// 'Cancelled'
						throw new TransferRemoteCanceledException();
						
					default:
						WriteHex(new ZModemHeader(ZModemHeaderType.ZNAK));
						break;
				}
			}
			
			// Too many errors
			throw new TransferException("Error count exceeded.");
		}
		
		public override void EndSession(bool success)
		{
			try
			{
				if (success)
				{
					// Send finish command
					//
					ZModemHeader h = new ZModemHeader(ZModemHeaderType.ZFIN);
					bool done = false;
					
					while (!done)
					{
						Write(h);
						
						// Read response
						//
						ZModemHeader inHeader = ReadHeader();
						
						if (inHeader == null)
							done = true;
						else
						{
							switch (inHeader.Type)
							{
								case ZModemHeaderType.ZFIN:
									// The receiver has two 'OO's, for final sign off
									//
                                    Write(new byte[] { (byte)'O', (byte)'O' });
									WriteFlush();
									done = true;
									break;
								case ZModemHeaderType.ZCAN:
									// Remote has canceled transfer
									done = true;
									break;
							}
						}
					}
				}
				else
				{
					// ^X's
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
			this.inputStream = inputStream;

			try
			{
				FileAction fileAction = SendFileHeader(remoteFileInfo);
				switch (fileAction)
				{
					case FileAction.FatalError:
						throw new TransferException("Fatal error");
						
					case FileAction.Skip:	// Skip the file
						return;
						
					case FileAction.Transfer:
						SendFileData();
						break;
				}
					
			}
			finally
			{
				this.inputStream = null;
			}
		}
		
		private ZModemHeaderType GetInSync(bool ignorePosition)
		{
			ZModemHeader h = null;
			bool gotHeader = false;
			int errors = 0;
			
			while (gotHeader == false)
			{
				h = ReadHeader();
				
				if (h == null)
				{
					// If we cannot read the header, then return an error
					if (errors++ > 10)
						throw new TransferTimeOutException();
					continue;
				}
				
				switch (h.Type)
				{
					case ZModemHeaderType.ZACK:	// Acknowledged file
						lastAcknowledgedPosition = h.Position;

						if (ignorePosition || inputStream.Position == h.Position)
							gotHeader = true;
						break;
					case ZModemHeaderType.ZRPOS:	// The remote computer is telling us to re-position
						lastAcknowledgedPosition = h.Position;

						if (inputStream.Position <= h.Position)
						{
							resendCount++;
#if DEBUG
							Trace.WriteLine(String.Format("Data error. Need to resend. ({0})", resendCount));
#endif
							if (resendCount >= 4 && sectorLength > 32)
								sectorLength /= 2;
						}
						inputStream.Seek(h.Position, System.IO.SeekOrigin.Begin);
						gotHeader = true;
						break;
					case ZModemHeaderType.ZABORT:	// The remote computer is aborting
					case ZModemHeaderType.ZFIN:
					case ZModemHeaderType.ZCAN:		// 'Cancelled' phrase		
						throw new TransferRemoteCanceledException();
					
					case ZModemHeaderType.ZRINIT:		// Receiver would like to delay slightly
					case ZModemHeaderType.ZSKIP:		// The receiver is telling us that we should skip this file
						gotHeader = true;
						break;
					
					case ZModemHeaderType.ZFILE:
					case ZModemHeaderType.ZNAK:
					case ZModemHeaderType.ZSINIT:
					default:
						// Invalid...try to get back in sync
						Write(new ZModemHeader(ZModemHeaderType.ZNAK));
						continue;
				}
			}
			
			return h.Type;
		}
		
		enum FileAction {Transfer, Skip, FatalError}
			
		private long lastAcknowledgedPosition;
		
		private void SendFileData()
		{
			int escapeCount = 0;
			bool sendHeader = true;
			lastAcknowledgedPosition = 0;
			
			while (true)
			{
				if (sendHeader)
					Write(new ZModemHeader(ZModemHeaderType.ZDATA, inputStream.Position));
				
				sendHeader = false;
				
				// Read sector
				byte[] sector = new byte[sectorLength];
				int bytesRead = inputStream.Read(sector, 0, sectorLength);
				
				// Determine escape character
				byte endEscape;
					
				if (bytesRead < sectorLength) // End of file
					endEscape = ZModemHeader.ZCRCE;
				else if (writeWindow > 0 && (lastAcknowledgedPosition + writeWindow) < inputStream.Position)
					endEscape = ZModemHeader.ZCRCQ;
				else if (resendCount > 0)
					endEscape = ZModemHeader.ZCRCW;
				else
					endEscape = ZModemHeader.ZCRCG;
				
				// Write sector
				using (WriteCache c = new WriteCache(this))
				{
					Write(sector, 0, bytesRead, endEscape);
				}
				
				// Purge transmit buffers...this is used most for when we have request a ACK, but will not be getting one.
				// So if any data is still in the transmit buffer, it will try and write.
				//
				WriteFlush();
				
				ReportProgress(inputStream.Position, bytesRead);

				// Need to wait for a response if we specified request response or
				// for a re-send
				//
				if (endEscape == (byte)ZModemHeader.ZCRCW || endEscape == (byte)ZModemHeader.ZCRCE)
				{
#if DEBUG
					if (endEscape == ZModemHeader.ZCRCE)
						Trace.WriteLine("Sector uploaded. Now waiting for Acknowledgement");
					else
						Trace.WriteLine("Sector uploaded and ACK requested. Now waiting for Acknowledgement");
#endif
					
					if (endEscape == (byte)ZModemHeader.ZCRCE)
						Write(new ZModemHeader(ZModemHeaderType.ZEOF, inputStream.Position));
					
					// At end of data, so need to wait for confirmation
					ZModemHeaderType ht = GetInSync(false);
					#if DEBUG
					Trace.WriteLine(String.Format("got {0}", ht.ToString()));
					#endif
					switch(ht)
					{
						case ZModemHeaderType.ZRPOS:	// A re-send is requested
							sendHeader = true;
							break;
						case ZModemHeaderType.ZSKIP:	// Skip the file
						case ZModemHeaderType.ZRINIT:				// Pause
							return;
					}
				}
					
							
				// Read return data
				while (IsDataAvailable)
				{
					byte k = (byte)ReadRaw();
					
					switch (k)
					{
						case ZModemHeader.XON:
						case 0x91:
							break;
						case (byte)'*':
						case ZModemHeader.ZDLE:
							if (ZModemHeaderType.ZRPOS != GetInSync(false))
								break;
							
							#if DEBUG
							Trace.WriteLine("Re-sending sector");
							#endif
							
							sendHeader = true;
							break;
						case 0x19:
						case 0x99:
							if (WaitForInput(1000))
								ReadRaw();
							
							break;
							
						default:
#if DEBUG
							Trace.WriteLine(String.Format("Got Unknown: {0}", k));
#endif
							escapeCount++;
							break;
					}
				}
			}
		}
		
		private FileAction SendFileHeader(TransferFileInfo remoteFileInfo)
		{
			bool sendHeader = true;
			int errors = 0;
			
			while (true)
			{
				if (sendHeader)
				{
					using (WriteCache c = new WriteCache(this))
					{
						ZModemHeader h = new ZModemHeader(ZModemHeaderType.ZFILE);
						h.Flag0 = (byte)'\x01';	// Write only New then Overwrite (don't check existing file)
						h.Flag1 = (byte)'\x01';	// just overwrite a file (netware)
						Write(h);
			
						// Create filename block
						//
						double fileTime = (remoteFileInfo.LastWriteTime == DateTime.MinValue) ? 0 : Math.Floor(remoteFileInfo.LastWriteTime.ToUniversalTime().Subtract((new DateTime(1970, 1, 1)).ToUniversalTime()).TotalSeconds);
						
						string filename = (remoteFileInfo.Filename.Length == 0) ? "untitled" : remoteFileInfo.Filename.ToLower().Replace('\\', '/');
						string x = String.Format("{0}\0{1}\0", filename, remoteFileInfo.Length, fileTime);
						
						byte[] xb = Encoding.ASCII.GetBytes(x);
						Write(xb, 0 ,xb.Length, ZModemHeader.ZCRCW);
						sendHeader = false;
					}
				}
			
				ZModemHeader headerIn = ReadHeader();

				// A reply lost or spoilt on the line gets the file header again.
				if (headerIn == null)
				{
					if (errors++ > 10)
						return FileAction.FatalError;
					sendHeader = true;
					continue;
				}
		
				// Determine actions
				//
				switch (headerIn.Type)
				{
					case ZModemHeaderType.ZRINIT:
						// Patch for GT Terminal...sends double ZRINIT if user timer got hop-ed, then
						// follows through. The XON that ends a hex header is passed over first.
						while ((PeekByte() & 0x7F) == ZModemHeader.XON)
							ReadRaw();
						if (PeekByte() == '*')
							continue;
						
						sendHeader = true;
						break;
						
					case ZModemHeaderType.ZCRC:			// Request for file CRC and response
						{
							DebugLog("Upload: Got request to calculate CRC up to {0}", headerIn.Position);

							uint fcrc = 0;
							
							// Calculate crc of file
							if (headerIn.Position <= inputStream.Length)
							{
								inputStream.Seek(0, System.IO.SeekOrigin.Begin);
								fcrc = Crc32.QuickValue(inputStream, (headerIn.Position == 0) ? inputStream.Length : headerIn.Position);
								inputStream.Seek(0, System.IO.SeekOrigin.Begin);
							}
								
							DebugLog("Upload: Sending back my result of {0}", fcrc);
					
							// Send result of crc check
							Write(new ZModemHeader(ZModemHeaderType.ZCRC, fcrc));
							break;
						}
						
					case ZModemHeaderType.ZRPOS:			// Start file at position
		
						DebugLog("Upload: Got ZRPOS at {0}", headerIn.Position);
						
						long seekTo = headerIn.Position;

						if (seekTo < 0)	seekTo = 0;
					
						// Attempt seek
						try
						{
							if (inputStream.Seek(seekTo, SeekOrigin.Begin) != seekTo)
								throw new IOException("Seek failed.");
					
							// Send data
							return FileAction.Transfer;
						}
						catch (IOException)
						{
							return FileAction.FatalError;
						}
					
					case ZModemHeaderType.ZABORT:			// Need to abort (all is lost)
					case ZModemHeaderType.ZFIN:
						return FileAction.FatalError;
					case ZModemHeaderType.ZCAN:
						throw new TransferRemoteCanceledException();
					case ZModemHeaderType.ZSKIP:			// Skip (receiver has a file with the same name)
						return FileAction.Skip;
					
					
						// All of the following cases indicate that we are out of sync and need to resend the file info
						//
					case ZModemHeaderType.ZSINIT:
					case ZModemHeaderType.ZACK:
					case ZModemHeaderType.ZFILE:
					case ZModemHeaderType.ZNAK:
					default:
						sendHeader = true;
						break;
				}
			}
		}
	}
}
