/*
 * Runs file transfers over a Connection. It sends local files or streams to the remote side, or
 * receives remote files into files or streams, using a Zmodem engine when Protocol is Zmodem and
 * the XY engine classes otherwise. Every public Upload and Download overload follows the same
 * three steps: BeforeUpload or BeforeDownload resets the session state, builds a new engine and
 * starts its session; UploadFile or DownloadFile runs once per file inside BeginFile and EndFile
 * events; AfterUpload or AfterDownload ends the engine session, sets Status, fires EndSession and
 * rethrows any failure. Events are marshalled through SynchronizingObject when it needs invoking,
 * and exceptions thrown by handlers are discarded.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using CommStudio;
using CommStudio.Connections;

namespace TransferStudio
{
	/// <summary>
	/// Summary description for Transfer.
	/// </summary>
	[ToolboxItem(true),
	ToolboxBitmap(typeof(TransferStudio.Transfer2),"Transfer.ico")
	]
	public class Transfer2 : System.ComponentModel.Component
	{

		#region  Private data
		/// <summary>
		/// Base folder that relative local file names are combined with; every combine treats null
		/// as an empty string, so names then resolve against the current directory.
		/// </summary>
		private string path;
		private TransferProtocol protocol;
		private System.ComponentModel.ISynchronizeInvoke synchronizingObject;
		private System.ComponentModel.Container components;
		/// <summary>
		/// Replaced with a new engine at the start of every session, and null before the first one,
		/// which is why Cancel and the After methods check it for null.
		/// </summary>
		private TransferProtocolBase transferEngine;
		private string localFilename;
		private string remoteFilename;
		/// <summary>
		/// Byte count of the current file; reset to 0 at each file start and otherwise changed only
		/// by ReportProgress.
		/// </summary>
		private long position;
		/// <summary>
		/// Expected byte count of the current file, copied from the TransferFileInfo passed to
		/// UploadFile or DownloadFile.
		/// </summary>
		private long length;
		private Connection connection;
		/// <summary>
		/// Uploading or Downloading while a session runs, then set to the outcome by AfterUpload or
		/// AfterDownload.
		/// </summary>
		private TransferStatus status;
		private bool insideBeginFileTransfer;
		/// <summary>
		/// Reset at session start and again at each file, so TimeElapsed measures the current file.
		/// </summary>
		private DateTime timeStarted;
		private bool autoShowStatusDialog;
		#endregion

		#region Logging support
		/// <summary>
		/// Every logging call is guarded by a null check on logger, so leaving it null turns
		/// logging off.
		/// </summary>
		protected Logger logger = null;
		protected bool log = false;
		protected string logId = "Transfer";
		#endregion

		#region Component Designer generated code

		/// <summary>
		/// Adding the component to the container ties its disposal to the container;
		/// ShowStatusWindow also uses Container to look for an owner form.
		/// </summary>
		public Transfer2(System.ComponentModel.IContainer container)
		{
			///
			/// This call is required by the Component Designer.
			///
			container.Add(this);
			InitializeComponent();
			InitializeProperties();
		}

		public Transfer2()
		{
			///
			/// This call is required by the Component Designer.
			///
			InitializeComponent();
			InitializeProperties();
		}

		/// <summary>
		/// Sets the same defaults that the DefaultValue attributes declare: Ymodem, an empty Path
		/// and the status dialog shown automatically.
		/// </summary>
		private void InitializeProperties()
		{
			path = "";
			length = 0;
			position = 0;
			timeStarted = DateTime.Now;
			protocol = TransferProtocol.Ymodem;
			remoteFilename = "";
			localFilename = "";
			status = TransferStatus.NotStarted;
			autoShowStatusDialog = true;
			logger = null;
			log = false;
			logId = "Transfer";
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		private void InitializeComponent()
		{
			components = new System.ComponentModel.Container();
		}

		#endregion

		#region Public Methods
		/// <summary>
		/// Length sent is the bytes left from the stream's current position, e.g. a 1000-byte
		/// stream at position 200 is announced as 800. There is no local file name, so
		/// DownloadFile-style timestamping never applies here. Any exception, including a missing
		/// Connection, is passed to AfterUpload, which sets Status and rethrows it.
		/// </summary>
		public void Upload(Stream inputStream, string destinationFilename)
		{
			try
			{
				BeforeUpload();
				UploadFile(null, inputStream, new TransferFileInfo(destinationFilename, DateTime.Now, inputStream.Length - inputStream.Position));
				AfterUpload(null);
			}
			catch (Exception e)
			{
				AfterUpload(e);
			}		
		}

		public void Upload(Stream inputStream)
		{
			// Sends the stream under the fixed remote name "Untitled".
			Upload(inputStream, "Untitled");
		}

		/// <summary>
		/// Remote names are numbered from 1, so three streams go out as Untitled1, Untitled2 and
		/// Untitled3. A failure on one stream stops the loop; streams already sent stay sent.
		/// </summary>
		public void Upload(Stream[] inputStreams)
		{
			try
			{
				BeforeUpload();
				for (int i = 0; i < inputStreams.Length; i++)
				{
					UploadFile(null, inputStreams[i], new TransferFileInfo("Untitled" + (i + 1), DateTime.Now, inputStreams[i].Length - inputStreams[i].Position));
				}
				AfterUpload(null);
			}
			catch (Exception e)
			{
				AfterUpload(e);
			}		
		}
		/// <summary>
		/// remoteFilenames is read in step with inputStreams, so it needs at least as many entries;
		/// a shorter array ends the loop with an IndexOutOfRangeException that AfterUpload
		/// rethrows. The names are logged joined by carriage returns.
		/// </summary>
		public void Upload(Stream[] inputStreams, string[] remoteFilenames)
		{
			try
			{
				if (logger != null)
				{
					logger.LogCall(logId, "Upload", new object[] { "inputStreams", string.Format("({0} streams)", inputStreams.Length), "remoteFilenames", string.Join("\r", remoteFilenames) });
				}
				BeforeUpload();
				for (int i = 0; i < inputStreams.Length; i++)
				{
					UploadFile(null, inputStreams[i], new TransferFileInfo(remoteFilenames[i], DateTime.Now, inputStreams[i].Length - inputStreams[i].Position));
				}
				AfterUpload(null);
			}
			catch (Exception e)
			{
				AfterUpload(e);
			}		
		}
		/// <summary>
		/// Expects exactly one remote file. None at all raises TransferTooFewFilesException.
		/// </summary>
		public void Download(Stream outputStream)
		{
			try
			{
				if (logger != null)
				{
					logger.LogCall(logId, "Download", new object[] { "outputStream", "(stream)" });
				}
				BeforeDownload();
				TransferFileInfo remoteFileInfo = transferEngine.PeekNextFile();
				if (remoteFileInfo == null)
				{
					throw new TransferTooFewFilesException();
				}
				// With Ymodem, an entry whose file name is empty is not downloaded, so the stream
				// is left untouched and the session still ends as completed unless the batch check
				// below fails.
				if (Protocol == TransferProtocol.Ymodem)
				{
					if (remoteFileInfo.Filename.Length > 0)
					{
						DownloadFile(null, outputStream, remoteFileInfo);
					}
				}
				else
				{
					DownloadFile(null, outputStream, remoteFileInfo);
				}
				// Only a batch protocol can announce further files, so the too-many check runs
				// only for one; a remaining file raises TransferTooManyFilesException after the
				// first one has already been written.
				if (transferEngine.IsBatchProtocol() && transferEngine.PeekNextFile() != null)
				{
					throw new TransferTooManyFilesException();
				}
				AfterDownload(null);
			}
			catch (Exception e)
			{
				AfterDownload(e);
			}
		}
		/// <summary>
		/// Takes remote files in the order the engine announces them, one per stream. Fewer remote
		/// files than streams raises TransferTooFewFilesException partway through. More raises
		/// TransferTooManyFilesException after all the streams are filled, but only under a batch
		/// protocol.
		/// </summary>
		public void Download(Stream[] outputStreams)
		{
			try
			{
				if (logger != null)
				{
					logger.LogCall(logId, "Download", new object[] { "outputStreams", string.Format("({0} streams)", outputStreams.Length) });
				}
				BeforeDownload();
				for (int i = 0; i < outputStreams.Length; i++)
				{
					TransferFileInfo remoteFileInfo = transferEngine.PeekNextFile();
					if (remoteFileInfo == null)
					{
						throw new TransferTooFewFilesException();
					}
					DownloadFile(null, outputStreams[i], remoteFileInfo);
				}
				if (transferEngine.IsBatchProtocol() && transferEngine.PeekNextFile() != null)
				{
					throw new TransferTooManyFilesException();
				}
				AfterDownload(null);
			}
			catch (Exception e)
			{
				AfterDownload(e);
			}
		}
		/// <summary>
		/// Resolves the local name against Path and checks that it exists first, so a missing file
		/// raises an IOException that names the unresolved local name. The file's LastAccessTime is
		/// sent as its time, and the length is the bytes left from the stream position, which is
		/// the whole file for a newly opened stream.
		/// </summary>
		public void Upload(string localFilename, string destinationFilename)
		{
			try
			{
				if (logger != null)
				{
					logger.LogCall(logId, "Upload", new object[] { "localFilename", localFilename, "destinationFilename", destinationFilename });
				}
				BeforeUpload();
				FileInfo remoteFile = new FileInfo(System.IO.Path.Combine(path == null ? "" : path,localFilename));
				if (remoteFile.Exists)
				{
					string localFileFullname = System.IO.Path.Combine(path == null ? "" : path,localFilename);
					using (FileStream localStream = new FileStream(localFileFullname, System.IO.FileMode.Open, System.IO.FileAccess.Read, FileShare.Read))
					{
						UploadFile(localFileFullname, localStream, new TransferFileInfo(destinationFilename, remoteFile.LastAccessTime, localStream.Length - localStream.Position));
					}
				}
				else
				{
					throw new IOException(String.Format("{0} does not exist.", localFilename));
				}
				AfterUpload(null);
			}
			catch (Exception e)
			{
				AfterUpload(e);
			}
		}
		/// <summary>
		/// The remote name is only the file-name part of the local name, so "sub\a.txt" is sent as
		/// "a.txt". There is no existence check: opening a missing file with FileMode.Open throws
		/// FileNotFoundException, which AfterUpload rethrows.
		/// </summary>
		public void Upload(string localFilename)
		{
			try
			{
				if (logger != null)
				{
					logger.LogCall(logId, "Upload", new object[] { "localFilename", localFilename });
				}
				BeforeUpload();
				string localFileFullname = System.IO.Path.Combine(path == null ? "" : path,localFilename);
				string remoteFilename = System.IO.Path.GetFileName(localFilename);
				FileInfo localFileInfo = new FileInfo(localFileFullname);
				using (FileStream localStream = new FileStream(localFileFullname, System.IO.FileMode.Open, System.IO.FileAccess.Read, FileShare.Read))
				{
					UploadFile(localFileFullname, localStream, new TransferFileInfo(remoteFilename, localFileInfo.LastWriteTime, localFileInfo.Length));
				}
				AfterUpload(null);
			}
			catch (Exception e)
			{
				AfterUpload(e);
			}
		}
		/// <summary>
		/// Each name is checked just before it is sent, so a null entry raises ArgumentException
		/// after the earlier files have already been transferred.
		/// </summary>
		public void Upload(string[] filenames)
		{
			try
			{
				if (logger != null)
				{
					logger.LogCall(logId, "Upload", new object[] { "filenames", string.Join("\r", filenames) });
				}
				BeforeUpload();
				for (int i = 0; i < filenames.Length; i++)
				{
					if (filenames[i] == null)
					{
						throw new ArgumentException("Filename cannot be null", "filenames");
					}
					string localFileFullname = System.IO.Path.Combine(path == null ? "" : path, filenames[i]);
					string remoteFilename = System.IO.Path.GetFileName(filenames[i]);
					FileInfo localFileInfo = new FileInfo(localFileFullname);
					using (FileStream localStream = new FileStream(localFileFullname, System.IO.FileMode.Open, System.IO.FileAccess.Read, FileShare.Read))
					{
						UploadFile(localFileFullname, localStream, new TransferFileInfo(remoteFilename, localFileInfo.LastWriteTime, localFileInfo.Length));
					}
				}
				AfterUpload(null);
			}
			catch (Exception e)
			{
				AfterUpload(e);
			}
		}
		/// <summary>
		/// Local and remote names are paired by index; each local file is resolved against Path and
		/// sent under the remote name at the same position.
		/// </summary>
		public void Upload(string[] localFilenames, string[] remoteFilenames)
		{
			try
			{
				if (logger != null)
				{
					logger.LogCall(logId, "Upload", new object[] { "localFilenames", string.Join("\r", localFilenames), "remoteFilenames", string.Join("\r", remoteFilenames) });
				}
				BeforeUpload();
				for (int i = 0; i < localFilenames.Length; i++)
				{
					string localFileFullname = System.IO.Path.Combine(path == null ? "" : path, localFilenames[i]);
					FileInfo localFileInfo = new FileInfo(localFileFullname);
					using (FileStream localStream = new FileStream(localFileFullname, System.IO.FileMode.Open, System.IO.FileAccess.Read, FileShare.Read))
					{
						UploadFile(localFileFullname, localStream, new TransferFileInfo(remoteFilenames[i], localFileInfo.LastWriteTime, localFileInfo.Length));
					}
				}
				AfterUpload(null);
			}
			catch (Exception e)
			{
				AfterUpload(e);
			}
		}
		/// <summary>
		/// Receives every file the engine announces until PeekNextFile returns null, so a session
		/// with no files still completes normally. Each file is stored under Path with its remote
		/// name.
		/// </summary>
		public void Download()
		{
			try
			{
				if (logger != null)
				{
					logger.LogCall(logId, "Download");
				}
				BeforeDownload();
				for (TransferFileInfo remoteFileInfo = transferEngine.PeekNextFile(); remoteFileInfo != null; remoteFileInfo = transferEngine.PeekNextFile())
				{
					string localFilename = System.IO.Path.Combine(path == null ? "" : path,remoteFileInfo.Filename);
					// Rejects remote names that resolve outside Path, such as "..\x.txt", before
					// any local file is opened or created.
					EnsureInsideFolder(path, localFilename);
					using (FileStream localStream = new FileStream(localFilename, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.ReadWrite, FileShare.Read))
					{
						DownloadFile(localFilename, localStream, remoteFileInfo);
					}
				}
				AfterDownload(null);
			}
			catch (Exception e)
			{
				AfterDownload(e);
			}
		}
		/// <summary>
		/// Saves a single remote file under the given local name, whatever the remote side calls
		/// it, then applies the same too-few and too-many checks as the stream overload.
		/// </summary>
		public void Download(string localFilename)
		{
			try
			{
				if (logger != null)
				{
					logger.LogCall(logId, "Download", new object[] { "localFilename", localFilename });
				}
				BeforeDownload();
				TransferFileInfo remoteFileInfo = transferEngine.PeekNextFile();
				if (remoteFileInfo == null)
				{
					throw new TransferTooFewFilesException();
				}
				string localFileFullname = System.IO.Path.Combine(path == null ? "" : path,localFilename);
				using (FileStream localStream = new FileStream(localFileFullname, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.ReadWrite, FileShare.Read))
				{
					DownloadFile(localFileFullname, localStream, remoteFileInfo);
				}
				if (transferEngine.IsBatchProtocol() && transferEngine.PeekNextFile() != null)
				{
					throw new TransferTooManyFilesException();
				}
				AfterDownload(null);
			}
			catch (Exception e)
			{
				AfterDownload(e);
			}
		}
		/// <summary>
		/// Pairs each local name with the next announced remote file; the file counts are checked
		/// as in the stream array overload.
		/// </summary>
		public void Download(string[] localFilenames)
		{
			try
			{
				if (logger != null)
				{
					logger.LogCall(logId, "Download", new object[] { "localFilenames", string.Join("\r", localFilenames) });
				}
				BeforeDownload();
				for (int i = 0; i < localFilenames.Length; i++)
				{
					TransferFileInfo remoteFileInfo = transferEngine.PeekNextFile();
					if (remoteFileInfo == null)
					{
						throw new TransferTooFewFilesException();
					}
					string localFileFullname = System.IO.Path.Combine(path == null ? "" : path,localFilenames[i]);
					using (FileStream localStream = new FileStream(localFileFullname, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.ReadWrite, FileShare.Read))
					{
						DownloadFile(localFileFullname, localStream, remoteFileInfo);
					}
				}
				if (transferEngine.IsBatchProtocol() && transferEngine.PeekNextFile() != null)
				{
					throw new TransferTooManyFilesException();
				}
				AfterDownload(null);
			}
			catch (Exception e)
			{
				AfterDownload(e);
			}
		}
		/// <summary>
		/// Cancels the current file transfer operation.
		/// </summary>
		public void Cancel()
		{
			// Only raises the engine's Cancel flag; with no engine yet it does nothing. The
			// resulting Status is set later by AfterUpload or AfterDownload from the exception
			// they receive.
			if (logger != null)
			{
				logger.LogCall(logId, "Cancel");
			}
			if (transferEngine != null)
			{
				transferEngine.Cancel = true;
			}
		}
		#endregion

		#region Public Properties
		[Browsable(true), 
		Category("User Interface"), 
		Description("Determines if the transfer status dialog should be shown when a new transfer is started."), 
		DefaultValue(true)]
		public bool AutoShowStatusDialog
		{
			// Read by BeforeUpload and BeforeDownload, so a change only affects sessions started
			// afterwards.
			get
			{
				if (logger != null)
				{
					logger.LogGet(logId, "AutoShowStatusDialog", autoShowStatusDialog);
				}
				return this.autoShowStatusDialog;
			}
			set
			{
				if (logger != null)
				{
					logger.LogSet(logId, "AutoShowStatusDialog", value);
				}
				this.autoShowStatusDialog = value;
			}
		}

		[
				Browsable(false),
				Category("File Transfer"),
				Description("Returns the status of the current file transfer session.")
		]
		public TransferStatus Status
		{
			// Read-only; it changes only at session start and when the session ends.
			get
			{
				if (logger != null)
				{
					logger.LogGet(logId, "Status", status.ToString());
				}
				return this.status;
			}
		}
		[
			Browsable(true),
			Category("File Transfer"),
			Description("Default path to use for reading and writing files on the local machine."),
			DefaultValue("")
		]
		public string Path
		{
			get
			{
				if (logger != null)
				{
					logger.LogGet(logId, "Path", path);
				}
				return path;
			}
			set
			{
				if (logger != null)
				{
					logger.LogSet(logId, "Path", value);
				}
				// Read at each call that resolves a file name; changing it during a batch affects
				// the files resolved after the change.
				this.path = value;
			}
		}
		[
			Browsable(true),
			Category("File Transfer"),
			Description("The connection that will be used to perform the file transfer.")
		]
		public Connection Connection
		{
			get
			{
				if (logger != null)
				{
					logger.LogGet(logId, "Connection", connection == null ? "(null)" : "(connection)");
				}
				return connection;
			}

			// Must be non-null before a transfer starts, because VerifyConnection is the first
			// step of every session.
			set
			{
				if (logger != null)
				{
					logger.LogSet(logId, "Connection", value == null ? "(null)" : "(connection)");
				}
				this.connection = value;
			}
		}

		[
			Browsable(true),
			Category("File Transfer"),
			DefaultValue(TransferProtocol.Ymodem),
			Description("Type of protocol to use in the file transfer.")
		]
		public TransferProtocol Protocol
		{
			
			get
			{
				if (logger != null)
				{
					// Both accessors log under the name "TransferProtocol" rather than the
					// property name.
					logger.LogGet(logId, "TransferProtocol", protocol.ToString());
				}
				return this.protocol;
			}

			set
			{
				if (logger != null)
				{
					logger.LogSet(logId, "TransferProtocol", value.ToString());
				}
				this.protocol = value;
			}
		}

		[
			Browsable(true),
			Category("Misc"),
			Description("The object used to marshal the event handler calls issued from communications threads")
		]
		public System.ComponentModel.ISynchronizeInvoke SynchronizingObject
		{
			get
			{
				// At design time, when none has been set, the designer's root component is adopted
				// if it implements ISynchronizeInvoke, and it stays stored once found.
				if (synchronizingObject == null && DesignMode)
				{
					System.ComponentModel.Design.IDesignerHost host = (System.ComponentModel.Design.IDesignerHost)GetService(typeof(System.ComponentModel.Design.IDesignerHost));
					if (host!= null)
					{
						object baseComponent = host.RootComponent;
						if (baseComponent != null && baseComponent is System.ComponentModel.ISynchronizeInvoke)
							synchronizingObject = (System.ComponentModel.ISynchronizeInvoke)baseComponent;
					}
				}
				if (logger != null)
				{
					logger.LogGet(logId, "SynchronizeObject", synchronizingObject == null ? "(null)" : "(object)");
				}
				return this.synchronizingObject;
			}
			set
			{
				if (logger != null)
				{
					logger.LogSet(logId, "SynchronizeObject", value == null ? "(null)" : "(object)");
				}
				this.synchronizingObject = value;
			}
		}

		[
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			Description("The full name and path of the file being transferred on the local computer")
		]
		public string LocalFilename
		{
			get
			{
				if (logger != null)
				{
					logger.LogGet(logId, "LocalFilename", localFilename);
				}
				return this.localFilename;
			}
		}
		/// <summary>
		/// Lets other code in the assembly replace the local file name that LocalFilename reports
		/// for the current file.
		/// </summary>
		internal void SetLocalFilename(string v)
		{
			localFilename = v;
		}
		[
			Browsable(false),
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			Description("The name of the current file as indicated to or from the remote system")
		]
		public string RemoteFilename
		{
			get
			{
				if (logger != null)
				{
					logger.LogGet(logId, "RemoteFilename", remoteFilename);
				}
				// Updated at each file start from the file information, whichever direction the
				// transfer runs.
				return remoteFilename;
			}
		}

		[
			Browsable(false),
			Description("The number of bytes that have been transferred")
		]
		public long Position
		{
			get
			{
				if (logger != null)
				{
					logger.LogGet(logId, "Position", position);
				}
				return position;
			}
		}

		[
			Browsable(false),
			Description("The time that has elapsed since the transfer of the current file was started.")
		]
		public TimeSpan TimeElapsed
		{
			get
			{
				// Measured from the current time, so the value keeps growing after a transfer ends
				// and restarts at each file.
				TimeSpan t = DateTime.Now.Subtract(timeStarted);
				if (logger != null)
				{
					logger.LogGet(logId, "TimeElapsed", t);
				}
				return t;
			}
		}
		[
			Browsable(false),
			Description("The Length in bytes of the current file or stream being transferred, or -1 if unkown")
		]
		public long Length
		{
			get
			{
				if (logger != null)
				{
					logger.LogGet(logId, "Length", length);
				}
				// For stream uploads this is the bytes left from the stream position when the file
				// started, not the stream's total size.
				return length;
			}
		}
		#endregion

		#region Public events

		[
			Browsable(true),
			Category("File Transfer"),
			Description("A new file transfer session was started.")
		]
		public event EventHandler BeginSession;
		[
			Browsable(true),
			Category("File Transfer"),
			Description("The file transfer has terminated.")
		]
		public event EventHandler EndSession;
		[
			Browsable(true),
			Category("File Transfer"),
			Description("Event fired just before a new file is transferred")
		]
		public event EventHandler BeginFile;
		/// <summary>
		/// Fires after each file with Completed when the engine returned normally and Aborted when
		/// it threw.
		/// </summary>
		[
			Browsable(true),
			Category("File Transfer"),
			Description("The file transfer has terminated.")
		]
		public event EndFileEventHandler EndFile;
		[
			Browsable(true),
			Category("File Transfer"),
			Description("Event fired when the Position property, indicating the number of bytes transferred, has changed.")
		]
		public event EventHandler PositionChanged;
		#endregion

		#region Private Methods

		/// <summary>
		/// Appending the separator to the base stops a sibling folder from passing, e.g. base C:\dl
		/// and file C:\dl2\x does not match the prefix C:\dl\. With base C:\dl and name ..\x, the
		/// full path C:\x fails the check and an IOException is thrown. An empty base means the
		/// current directory, and the comparison ignores case.
		/// </summary>
		private static void EnsureInsideFolder(string basePath, string localFilename)
		{
			string baseFull = System.IO.Path.GetFullPath(string.IsNullOrEmpty(basePath) ? "." : basePath);
			string prefix = baseFull.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()) ? baseFull : baseFull + System.IO.Path.DirectorySeparatorChar;
			string fileFull = System.IO.Path.GetFullPath(System.IO.Path.Combine(baseFull, localFilename));
			if (!fileFull.StartsWith(prefix, StringComparison.OrdinalIgnoreCase))
			{
				throw new IOException(String.Format("{0} is outside the download folder.", localFilename));
			}
		}

		/// <summary>
		/// Runs first in BeforeUpload and BeforeDownload, so with no Connection the session state
		/// is not reset and no engine is built; the After method still receives the exception and
		/// sets Status to Failed.
		/// </summary>
		private void VerifyConnection()
		{
			if (this.connection == null)
			{
				throw new System.NullReferenceException("The Connection property should be set to a valid Connection object");
			}
		}

		/// <summary>
		/// The window gets an owner only when Container is a Form, and takes the form's icon and a
		/// fixed border only when that form has an icon. Show is not modal, so the transfer
		/// continues while the window is open.
		/// </summary>
		private void ShowStatusWindow()
		{
			TransferStatusWindow statusWindow = new TransferStatusWindow(this);
			System.Windows.Forms.Form form1 = ((this.Container == null) ? (null) : (this.Container as System.Windows.Forms.Form));
			if (form1 != null) 
			{
				statusWindow.Owner = form1;
				statusWindow.Parent = form1;
				if (form1.Icon != null) 
				{
					statusWindow.Icon = form1.Icon;
					statusWindow.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
				}
			}
			statusWindow.Show();
		}

		/// <summary>
		/// Status is already Uploading when BeginSession handlers run, and those handlers run
		/// before the engine starts its session.
		/// </summary>
		private void BeforeUpload()
		{
			VerifyConnection();
			this.length = 0;
			this.position = 0;
			timeStarted = DateTime.Now;
			remoteFilename = "";
			localFilename = "";
			status = TransferStatus.Uploading;
			if (Protocol == TransferProtocol.Zmodem)
			{
				this.transferEngine = new TransferProtocolZModemUpload(this, Protocol);
			}
			else
			{
				this.transferEngine = new TransferProtocolXYModemUpload(this, Protocol);
			}
			if (this.autoShowStatusDialog)
			{
				ShowStatusWindow();
			}
			FireBeginSession();
			this.transferEngine.BeginSession();
		}
		/// <summary>
		/// Mirrors BeforeUpload with the download engines and the Downloading status.
		/// </summary>
		private void BeforeDownload()
		{
			VerifyConnection();
			this.length = 0;
			this.position = 0;
			timeStarted = DateTime.Now;
			remoteFilename = "";
			localFilename = "";
			status = TransferStatus.Downloading;
			if (Protocol == TransferProtocol.Zmodem)
			{
				this.transferEngine = new TransferProtocolZModemDownload(this, Protocol);
			}
			else
			{
				this.transferEngine = new TransferProtocolXYModemDownload(this, Protocol);
			}
			if (this.autoShowStatusDialog)
			{
				ShowStatusWindow();
			}
			FireBeginSession();
			this.transferEngine.BeginSession();
		}
		/// <summary>
		/// The engine's EndSession gets true only when no exception arrived. The status is set
		/// before the EndSession event, so handlers read the final outcome. As on the download
		/// side, an exception while ending the session sets the status to Failed, the event fires
		/// in finally, and the exception that arrived first is rethrown to the original caller.
		/// </summary>
		private void AfterUpload(Exception exception)
		{
			try
			{
				if (this.transferEngine != null)
				{
					this.transferEngine.EndSession(exception == null);
				}
				if (exception == null) 
				{
					this.status = TransferStatus.Completed;
				}
				else if (exception is TransferLocalCanceledException) 
				{
					this.status = TransferStatus.CanceledByLocal;
				} 
				else if (exception is TransferRemoteCanceledException)
				{
					this.status = TransferStatus.CanceledByRemote;
				}
				else
				{
					this.status = TransferStatus.Failed;
				}
			}
			catch (Exception e)
			{
				status = TransferStatus.Failed;
				if (exception == null) exception = e;
			}
			finally
			{
				FireEndSession();
			}
			if (exception != null)
			{
				throw exception;
			}
		}
		/// <summary>
		/// Same outcome mapping, EndSession firing and rethrow as AfterUpload, for download
		/// sessions.
		/// </summary>
		private void AfterDownload(Exception exception)
		{
			try
			{
				if (this.transferEngine != null) 
				{ 
					this.transferEngine.EndSession(exception == null);
				}
				if (exception == null) 
				{
					this.status = TransferStatus.Completed;
				}
				else if (exception is TransferLocalCanceledException) 
				{
					this.status = TransferStatus.CanceledByLocal;
				} 
				else if (exception is TransferRemoteCanceledException)
				{
					this.status = TransferStatus.CanceledByRemote;
				}
				else
				{
					this.status = TransferStatus.Failed;
				}
			}
				catch (Exception e)
			{
				status = TransferStatus.Failed;
				if (exception == null) exception = e;
			}
			finally
			{
				FireEndSession();
			}
			if (exception != null)
			{
				throw exception;
			}
		}

		/// <summary>
		/// Current-file fields are set before BeginFile so handlers can read RemoteFilename and
		/// Length. The success flag stays false if the engine throws, so EndFile reports Aborted
		/// while the exception keeps travelling to the overload's catch.
		/// </summary>
		private void UploadFile(string localFilename, Stream inputStream, TransferFileInfo remoteFileInfo)
		{
			bool success = false;
			this.localFilename = localFilename;
			remoteFilename = remoteFileInfo.Filename;
			this.position = 0;
			this.timeStarted = System.DateTime.Now;
			length = remoteFileInfo.Length;
			try
			{
				FireBeginFile();
				this.transferEngine.UploadFile(inputStream, remoteFileInfo);
				success = true;
			}
			finally
			{
				FireEndFile(success);
			}
		}
		private void DownloadFile(string localFilename, Stream outputStream, TransferFileInfo remoteFileInfo)
		{
			bool success = false;
			this.localFilename = localFilename;
			remoteFilename = remoteFileInfo.Filename;
			this.position = 0;
			timeStarted = DateTime.Now;
			length = remoteFileInfo.Length;
			try
			{
				FireBeginFile();
				this.transferEngine.DownloadFile(outputStream, remoteFileInfo);
				// Closes the output stream, including streams passed in by the caller of the
				// stream overloads, so they cannot be used after the download.
				outputStream.Close();
				// Timestamps are applied only when the remote side sent a time and there is a
				// local file name; stream downloads pass null and skip this. The remote time,
				// converted to local time, becomes the access, write and creation time.
				if (remoteFileInfo.LastWriteTime != DateTime.MinValue && localFilename != null)
				{
					FileInfo localFile = new FileInfo(localFilename);
					localFile.LastAccessTime = remoteFileInfo.LastWriteTime.ToLocalTime();
					localFile.LastWriteTime = remoteFileInfo.LastWriteTime.ToLocalTime();
					localFile.CreationTime = remoteFileInfo.LastWriteTime.ToLocalTime();
				}
				success = true;
			}
			finally
			{
				FireEndFile(success);
			}

		}

		private void FireEndSession() 
		{
			if (logger != null)
			{
				logger.LogEvent(logId, "EndSession");
			}
			// Exceptions from handlers, or from marshalling them, are swallowed, so they never
			// reach the After methods or the caller.
			if (EndSession != null)
			{
				try
				{
					if (this.SynchronizingObject != null && this.SynchronizingObject.InvokeRequired)
					{
						this.SynchronizingObject.Invoke(EndSession, new object[]{this,new System.EventArgs()});
					}
					else
					{
						EndSession(this, new System.EventArgs());
					}
				}
				catch
				{
				}				  
			}
		}
		private void FireBeginSession() 
		{
			if (logger != null)
			{
				logger.LogEvent(logId, "BeginSession");
			}
			// Handlers run after the status dialog is shown and before the engine starts its
			// session.
			if (BeginSession != null)
			{
				try
				{
					if (this.SynchronizingObject != null && this.SynchronizingObject.InvokeRequired)
					{
						this.SynchronizingObject.Invoke(BeginSession, new object[]{this,new System.EventArgs()});
					}
					else
					{
						BeginSession(this, new System.EventArgs());
					}
				}
				catch
				{
				}				  
			}
		}
		private void FireBeginFile() 
		{
			if (logger != null)
			{
				logger.LogEvent(logId, "BeginFile");
			}
			if (BeginFile != null)
			{
				try
				{
					// Set only for the duration of the BeginFile handlers and cleared in finally,
					// even when a handler throws.
					insideBeginFileTransfer = true;
					if (this.SynchronizingObject != null && this.SynchronizingObject.InvokeRequired)
					{
						this.SynchronizingObject.Invoke(BeginFile, new object[]{this,new System.EventArgs()});
					}
					else
					{
						BeginFile(this, new System.EventArgs());
					}
				}
				catch
				{
				}		
				finally
				{
					insideBeginFileTransfer = false;
				}
			}			
		}
		private void FireEndFile(bool success) 
		{
			if (logger != null)
			{
				logger.LogEvent(logId, "EndFile");
			}
			if (EndFile != null)
			{
				try
				{
					// Maps the file's outcome to Completed or Aborted for the event arguments.
					TransferFileStatus status = (success ? TransferFileStatus.Completed : TransferFileStatus.Aborted);
					if (this.SynchronizingObject != null && this.SynchronizingObject.InvokeRequired)
					{
						this.SynchronizingObject.Invoke(EndFile, new object[]{this,new TransferStudio.Transfer2.EndFileEventArgs(status)});
					}
					else
					{
						EndFile(this, new TransferStudio.Transfer2.EndFileEventArgs(status));
					}
				}
				catch
				{
				}
			}
		}

		internal void ReportProgress(long position, int blockSize)
		{
			// Repeated reports of the same position are dropped without logging or an event. Since
			// position is reset to 0 at each file start, a first report of 0 is dropped too, while
			// 1024 followed by 1024 raises PositionChanged only once.
			if (this.position == position)
			{
				return;
			}
			if (logger != null)
			{
				logger.LogEvent(logId, "PositionChanged");
			}

			this.position = position;
			if (PositionChanged != null)
			{
				try
				{
					if (this.SynchronizingObject != null && this.SynchronizingObject.InvokeRequired)
					{
						this.SynchronizingObject.Invoke(PositionChanged, new object[]{this,new System.EventArgs()});
					}
					else
					{
						PositionChanged(this, new System.EventArgs());
					}
				}
				catch
				{
				}				  
			}
		}
		#endregion
		/// <summary>
		/// EventArgs for EndFile event.
		/// </summary>
		public class EndFileEventArgs : System.EventArgs
		{
			private TransferFileStatus fileStatus;
			/// <summary>
			/// Carries the per-file outcome computed in FireEndFile to EndFile handlers.
			/// </summary>
			public EndFileEventArgs(TransferFileStatus fileStatus)
			{
				this.fileStatus = fileStatus;
			}
			public TransferFileStatus FileStatus
			{
				get { return fileStatus; }
			}
		}

		/// <summary>
		/// Declaration for the EndFile event.
		/// </summary>
		public delegate void EndFileEventHandler(object sender, EndFileEventArgs e);
	}
}
