using System;

namespace TransferStudio
{
	/// <summary>
	/// Name, time and length of one file as the protocol announces it. LastWriteTime is
	/// DateTime.MinValue when the time is not known.
	/// </summary>
	public class TransferFileInfo
	{
		private string filename;
		private DateTime lastWriteTime;
		private long length;

		public TransferFileInfo(string filename, DateTime lastWriteTime, long length)
		{
			this.filename = filename;
			this.lastWriteTime = lastWriteTime;
			this.length = length;
		}

		public string Filename
		{
			get { return filename; }
		}

		public DateTime LastWriteTime
		{
			get { return lastWriteTime; }
		}

		public long Length
		{
			get { return length; }
		}
	}

	/// <summary>
	/// Numbered in the order of the carrier screens' protocol lists. Xmodem is the checksum variant.
	/// </summary>
	public enum TransferProtocol
	{
		XmodemChecksum = 0,
		XmodemCrc = 1,
		Xmodem1K = 2,
		Ymodem = 3,
		Zmodem = 4,
		Xmodem = XmodemChecksum
	}

	public enum TransferStatus
	{
		NotStarted,
		Uploading,
		Downloading,
		Completed,
		CanceledByLocal,
		CanceledByRemote,
		Failed
	}

	public enum TransferFileStatus
	{
		Completed,
		Aborted
	}

	/// <summary>
	/// ZMODEM frame types, numbered as on the wire.
	/// </summary>
	internal enum ZModemHeaderType : byte
	{
		ZRQINIT = 0,
		ZRINIT = 1,
		ZSINIT = 2,
		ZACK = 3,
		ZFILE = 4,
		ZSKIP = 5,
		ZNAK = 6,
		ZABORT = 7,
		ZFIN = 8,
		ZRPOS = 9,
		ZDATA = 10,
		ZEOF = 11,
		ZCRC = 13,
		ZCHALLENGE = 14,
		ZCAN = 16,
		ZCOMMAND = 18
	}

	internal enum LicenseResult
	{
		Full,
		Trial,
		Error,
		TrialExpired
	}

	/// <summary>
	/// ZMODEM bytes that the sender reads through this class (same values as on
	/// TransferProtocolZModemBase).
	/// </summary>
	internal partial class ZModemHeader
	{
		public const byte ZDLE = 0x18;
		public const byte XON = 0x11;
		public const byte ZCRCE = 0x68;
		public const byte ZCRCG = 0x69;
		public const byte ZCRCQ = 0x6A;
		public const byte ZCRCW = 0x6B;
	}

	public class TransferTooFewFilesException : TransferException
	{
		public TransferTooFewFilesException() : base("The remote side sent fewer files than expected.")
		{
		}
	}

	public class TransferTooManyFilesException : TransferException
	{
		public TransferTooManyFilesException() : base("The remote side sent more files than expected.")
		{
		}
	}

	public class TransferLocalCanceledException : TransferException
	{
		public TransferLocalCanceledException() : base("Transfer canceled.")
		{
		}
	}

	public class TransferRemoteCanceledException : TransferException
	{
		public TransferRemoteCanceledException() : base("Transfer canceled by the remote side.")
		{
		}
	}

	public class TransferTimeOutException : TransferException
	{
		public TransferTimeOutException() : base("Timed out waiting for the remote side.")
		{
		}
	}
}
