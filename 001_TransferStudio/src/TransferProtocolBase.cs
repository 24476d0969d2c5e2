using System;
using System.IO;
using System.Runtime.CompilerServices;
using CommStudio.Connections;

[assembly: InternalsVisibleTo("TransferStudio.Tests")]

namespace TransferStudio
{
	/// <summary>
	/// Common base of the protocol engines: holds the component's connection for one session and
	/// the cancel flag that the engines poll while they wait for input.
	/// </summary>
	internal abstract class TransferProtocolBase
	{
		protected const byte CTRLZ = 0x1A;

		protected Transfer2 transfer;
		protected Connection connection;
		/// <summary>
		/// Access token passed with every read and write of the connection.
		/// </summary>
		protected object key;
		protected volatile bool cancel;

		protected TransferProtocolBase(Transfer2 transfer)
		{
			this.transfer = transfer;
			this.connection = transfer.Connection;
		}

		public bool Cancel
		{
			set { cancel = value; }
		}

		public virtual void BeginSession()
		{
		}

		public virtual void EndSession(bool success)
		{
		}

		public virtual void UploadFile(Stream inputStream, TransferFileInfo remoteFileInfo)
		{
			throw new NotSupportedException("This engine does not send files.");
		}

		public virtual void DownloadFile(Stream outputStream, TransferFileInfo remoteFileInfo)
		{
			throw new NotSupportedException("This engine does not receive files.");
		}

		public virtual TransferFileInfo PeekNextFile()
		{
			throw new NotSupportedException("This engine does not receive files.");
		}

		public abstract bool IsBatchProtocol();

		protected void ReportProgress(long position, int blockSize)
		{
			transfer.ReportProgress(position, blockSize);
		}
	}
}
