/*
 * Displays a modal-style status dialog for one Transfer2 session: it subscribes to the transfer's
 * session, file and position events, and redraws labels, the progress bar and the title as they
 * arrive. UpdateInfo is the shared redraw path, called from BeginSession, BeginFile and
 * PositionChanged, and from a one-second timer via timer_Tick when no progress event has arrived
 * for a while. EndSession unsubscribes, then either closes the window or switches it into a result
 * view with a Close button and an outcome icon. Once the session has ended, the transfer field is
 * null, and Dispose only unsubscribes while it is still set.
 */
using System;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.Drawing;
using System.Text;

namespace TransferStudio
{
	/// <summary>
	/// Shows the progress and the result of one transfer session. It subscribes to the transfer's
	/// events on construction and drops the transfer when the session ends or the window is disposed.
	/// </summary>
	internal class TransferStatusWindow : Form
	{
		private System.Windows.Forms.Label labelFilename;
		private System.Windows.Forms.Label labelTimeLeft0;
		private System.Windows.Forms.Label labelDownloadTo0;
		private System.Windows.Forms.Label labelDownloadTo;
		private System.Windows.Forms.Label labelTransferRate0;
		private System.Windows.Forms.Label labelTransferRate;
		private System.Windows.Forms.CheckBox checkboxCloseWhenComplete;
		private System.Windows.Forms.Button openButton;
		private System.Windows.Forms.Button openFolderButton;
		private System.Windows.Forms.Button cancelButton;
		private System.Windows.Forms.ImageList imageList;
		private System.Windows.Forms.Label labelResult;
		private System.ComponentModel.IContainer components;

		#region Shell API
		/// <summary>
		/// Used by the Open and Open Folder buttons; both callers treat a return value below 32 as
		/// a failure to launch.
		/// </summary>
		[DllImport("Shell32.dll", EntryPoint="ShellExecute")]
		private static extern int ShellExecute(int hwnd, string lpOperation, string lpFile, string lpParameters, string lpDirectory, int nShowCmd);
		#endregion

		private System.Windows.Forms.ContextMenu filesMenu;
		private System.Windows.Forms.PictureBox icon;
		private System.Windows.Forms.Label labelTransferring;
		private System.Windows.Forms.Label labelTimeLeft;
		private System.Windows.Forms.ProgressBar progressBar;
		private System.Windows.Forms.Timer timer;

		/// <summary>
		/// Set to null once the session ends or the window is disposed, so a null value means the
		/// window is no longer attached to any transfer.
		/// </summary>
		private Transfer2 transfer;
		/// <summary>
		/// Time the current file started, used as the base for the rate and time-left figures;
		/// DateTime.MinValue means no file has started yet.
		/// </summary>
		private DateTime fileStart;
		/// <summary>
		/// Set only when a file ends as Completed, and later used by the Open and Open Folder
		/// buttons and as the fallback filename in the result view.
		/// </summary>
		private string lastFileTransferred;
		/// <summary>
		/// Kept in fields so EndSession and Dispose can unsubscribe exactly these instances.
		/// </summary>
		private EventHandler beginSessionEventHandler;
		private EventHandler beginFileEventHandler;
		private EventHandler endSessionEventHandler;
		private Transfer2.EndFileEventHandler endFileEventHandler;
		private EventHandler positionChangedEventHandler;
		private System.Windows.Forms.Label version;
		/// <summary>
		/// Derived from the transfer status at BeginSession; it picks every download/upload wording
		/// and the icon row.
		/// </summary>
		private bool isDownload;

		public TransferStatusWindow(Transfer2 transfer)
		{
			// Controls must exist before subscribing, because the handlers write to them.
			InitializeComponent();

			this.transfer = transfer;

			beginSessionEventHandler = new EventHandler(transfer_BeginSession);
			beginFileEventHandler = new EventHandler(transfer_BeginFile);
			endFileEventHandler = new Transfer2.EndFileEventHandler(transfer_EndFile);
			endSessionEventHandler = new EventHandler(transfer_EndSession);
			positionChangedEventHandler = new EventHandler(transfer_PositionChanged);

			this.transfer.BeginSession += beginSessionEventHandler;
			this.transfer.BeginFile += beginFileEventHandler;
			this.transfer.EndFile += endFileEventHandler;
			this.transfer.EndSession += endSessionEventHandler;
			this.transfer.PositionChanged += positionChangedEventHandler;

			this.isDownload = false;
			// Keeps timer_Tick from calling UpdateInfo until BeginFile has stamped a real start
			// time.
			this.fileStart = DateTime.MinValue;
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				// Still non-null only if the window is disposed before EndSession ran; EndSession
				// has already unsubscribed otherwise.
				if (transfer != null)
				{
					transfer.BeginSession -= this.beginSessionEventHandler;
					transfer.BeginFile -= this.beginFileEventHandler;
					transfer.EndFile -= this.endFileEventHandler;
					transfer.EndSession -= this.endSessionEventHandler;
					transfer.PositionChanged -= this.positionChangedEventHandler;
					transfer = null;
				}
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(TransferStatusWindow));
			this.labelTransferring = new System.Windows.Forms.Label();
			this.labelFilename = new System.Windows.Forms.Label();
			this.progressBar = new System.Windows.Forms.ProgressBar();
			this.labelTimeLeft0 = new System.Windows.Forms.Label();
			this.labelTimeLeft = new System.Windows.Forms.Label();
			this.labelDownloadTo0 = new System.Windows.Forms.Label();
			this.labelDownloadTo = new System.Windows.Forms.Label();
			this.labelTransferRate0 = new System.Windows.Forms.Label();
			this.labelTransferRate = new System.Windows.Forms.Label();
			this.checkboxCloseWhenComplete = new System.Windows.Forms.CheckBox();
			this.openButton = new System.Windows.Forms.Button();
			this.openFolderButton = new System.Windows.Forms.Button();
			this.cancelButton = new System.Windows.Forms.Button();
			this.imageList = new System.Windows.Forms.ImageList(this.components);
			this.icon = new System.Windows.Forms.PictureBox();
			this.labelResult = new System.Windows.Forms.Label();
			this.filesMenu = new System.Windows.Forms.ContextMenu();
			this.timer = new System.Windows.Forms.Timer(this.components);
			this.version = new System.Windows.Forms.Label();
			((System.ComponentModel.ISupportInitialize)(this.icon)).BeginInit();
			this.SuspendLayout();
			// 
			// labelTransferring
			// 
			this.labelTransferring.Location = new System.Drawing.Point(9, 63);
			this.labelTransferring.Name = "labelTransferring";
			this.labelTransferring.Size = new System.Drawing.Size(120, 16);
			this.labelTransferring.TabIndex = 0;
			this.labelTransferring.Text = "Idle";
			// 
			// labelFilename
			// 
			this.labelFilename.Location = new System.Drawing.Point(9, 80);
			this.labelFilename.Name = "labelFilename";
			this.labelFilename.Size = new System.Drawing.Size(352, 16);
			this.labelFilename.TabIndex = 1;
			// 
			// progressBar
			// 
			this.progressBar.Location = new System.Drawing.Point(11, 95);
			this.progressBar.Name = "progressBar";
			this.progressBar.Size = new System.Drawing.Size(349, 14);
			this.progressBar.TabIndex = 2;
			// 
			// labelTimeLeft0
			// 
			this.labelTimeLeft0.Location = new System.Drawing.Point(9, 112);
			this.labelTimeLeft0.Name = "labelTimeLeft0";
			this.labelTimeLeft0.Size = new System.Drawing.Size(104, 16);
			this.labelTimeLeft0.TabIndex = 3;
			this.labelTimeLeft0.Text = "Estimated time left";
			// 
			// labelTimeLeft
			// 
			this.labelTimeLeft.Location = new System.Drawing.Point(112, 112);
			this.labelTimeLeft.Name = "labelTimeLeft";
			this.labelTimeLeft.Size = new System.Drawing.Size(248, 16);
			this.labelTimeLeft.TabIndex = 4;
			// 
			// labelDownloadTo0
			// 
			this.labelDownloadTo0.Location = new System.Drawing.Point(9, 128);
			this.labelDownloadTo0.Name = "labelDownloadTo0";
			this.labelDownloadTo0.Size = new System.Drawing.Size(96, 16);
			this.labelDownloadTo0.TabIndex = 5;
			this.labelDownloadTo0.Text = "Download to:";
			// 
			// labelDownloadTo
			// 
			this.labelDownloadTo.Location = new System.Drawing.Point(112, 128);
			this.labelDownloadTo.Name = "labelDownloadTo";
			this.labelDownloadTo.Size = new System.Drawing.Size(248, 16);
			this.labelDownloadTo.TabIndex = 6;
			// 
			// labelTransferRate0
			// 
			this.labelTransferRate0.Location = new System.Drawing.Point(9, 144);
			this.labelTransferRate0.Name = "labelTransferRate0";
			this.labelTransferRate0.Size = new System.Drawing.Size(72, 16);
			this.labelTransferRate0.TabIndex = 7;
			this.labelTransferRate0.Text = "Transfer rate:";
			// 
			// labelTransferRate
			// 
			this.labelTransferRate.Location = new System.Drawing.Point(112, 144);
			this.labelTransferRate.Name = "labelTransferRate";
			this.labelTransferRate.Size = new System.Drawing.Size(248, 16);
			this.labelTransferRate.TabIndex = 8;
			// 
			// checkboxCloseWhenComplete
			// 
			this.checkboxCloseWhenComplete.Checked = true;
			this.checkboxCloseWhenComplete.CheckState = System.Windows.Forms.CheckState.Checked;
			this.checkboxCloseWhenComplete.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.checkboxCloseWhenComplete.Location = new System.Drawing.Point(11, 164);
			this.checkboxCloseWhenComplete.Name = "checkboxCloseWhenComplete";
			this.checkboxCloseWhenComplete.Size = new System.Drawing.Size(344, 16);
			this.checkboxCloseWhenComplete.TabIndex = 9;
			this.checkboxCloseWhenComplete.Text = "&Close this dialog box when the transfer completes";
			this.checkboxCloseWhenComplete.CheckedChanged += new System.EventHandler(this.checkboxCloseWhenComplete_CheckedChanged);
			// 
			// openButton
			// 
			this.openButton.Enabled = false;
			this.openButton.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.openButton.Location = new System.Drawing.Point(114, 203);
			this.openButton.Name = "openButton";
			this.openButton.Size = new System.Drawing.Size(73, 23);
			this.openButton.TabIndex = 10;
			this.openButton.Text = "&Open";
			this.openButton.Click += new System.EventHandler(this.openButton_Click);
			// 
			// openFolderButton
			// 
			this.openFolderButton.Enabled = false;
			this.openFolderButton.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.openFolderButton.Location = new System.Drawing.Point(195, 203);
			this.openFolderButton.Name = "openFolderButton";
			this.openFolderButton.Size = new System.Drawing.Size(79, 23);
			this.openFolderButton.TabIndex = 11;
			this.openFolderButton.Text = "Open &Folder";
			this.openFolderButton.Click += new System.EventHandler(this.openFolderButton_Click);
			// 
			// cancelButton
			// 
			this.cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.cancelButton.Enabled = false;
			this.cancelButton.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.cancelButton.Location = new System.Drawing.Point(283, 203);
			this.cancelButton.Name = "cancelButton";
			this.cancelButton.Size = new System.Drawing.Size(73, 23);
			this.cancelButton.TabIndex = 12;
			this.cancelButton.Text = "Cancel";
			this.cancelButton.Click += new System.EventHandler(this.cancelButton_Click);
			// 
			// imageList
			// 
			TransferStatusImages.Fill(this.imageList);
			this.imageList.TransparentColor = System.Drawing.Color.Transparent;
			this.imageList.Images.SetKeyName(0, "");
			this.imageList.Images.SetKeyName(1, "");
			this.imageList.Images.SetKeyName(2, "");
			this.imageList.Images.SetKeyName(3, "");
			// 
			// icon
			// 
			this.icon.Image = this.imageList.Images[0];
			this.icon.Location = new System.Drawing.Point(13, 17);
			this.icon.Name = "icon";
			this.icon.Size = new System.Drawing.Size(32, 32);
			this.icon.TabIndex = 13;
			this.icon.TabStop = false;
			this.icon.Visible = false;
			// 
			// labelResult
			// 
			this.labelResult.Location = new System.Drawing.Point(69, 36);
			this.labelResult.Name = "labelResult";
			this.labelResult.Size = new System.Drawing.Size(291, 23);
			this.labelResult.TabIndex = 0;
			this.labelResult.Text = "Download Complete";
			this.labelResult.Visible = false;
			// 
			// timer
			// 
			this.timer.Interval = 1000;
			this.timer.Tick += new System.EventHandler(this.timer_Tick);
			// 
			// version
			// 
			this.version.AutoSize = true;
			this.version.ForeColor = System.Drawing.SystemColors.ControlDark;
			this.version.Location = new System.Drawing.Point(11, 212);
			this.version.Name = "version";
			this.version.Size = new System.Drawing.Size(20, 14);
			this.version.TabIndex = 14;
			this.version.Text = "D1";
			this.version.Click += new System.EventHandler(this.version_Click);
			// 
			// TransferStatusWindow
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this.cancelButton;
			this.ClientSize = new System.Drawing.Size(368, 240);
			this.Controls.Add(this.version);
			this.Controls.Add(this.labelResult);
			this.Controls.Add(this.icon);
			this.Controls.Add(this.cancelButton);
			this.Controls.Add(this.openFolderButton);
			this.Controls.Add(this.openButton);
			this.Controls.Add(this.checkboxCloseWhenComplete);
			this.Controls.Add(this.labelTransferRate);
			this.Controls.Add(this.labelTransferRate0);
			this.Controls.Add(this.labelDownloadTo);
			this.Controls.Add(this.labelDownloadTo0);
			this.Controls.Add(this.labelTimeLeft);
			this.Controls.Add(this.labelTimeLeft0);
			this.Controls.Add(this.progressBar);
			this.Controls.Add(this.labelFilename);
			this.Controls.Add(this.labelTransferring);
			this.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "TransferStatusWindow";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Transfer Status";
			this.Load += new System.EventHandler(this.TransferStatusWindow_Load);
			((System.ComponentModel.ISupportInitialize)(this.icon)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#endregion


		private void TransferStatusWindow_Load(object sender, System.EventArgs e)
		{
			// Initial button settings
			this.openButton.Enabled = false;
			this.openFolderButton.Enabled = false;

			// Initial text
			this.Text = "Initializing file transfer";
		}

		private void cancelButton_Click(object sender, System.EventArgs e)
		{
			// If we are still transfering, cancel the transfer
			if (this.cancelButton.Text == "Cancel")
			{
				transfer.Cancel();
				// Disabled so a second click cannot cancel twice; EndSession re-enables it as the
				// Close button.
				this.cancelButton.Enabled = false;
			}
			// Otherwise close the form
			else
			{
				this.Close();
			}
		}

		private void transfer_BeginSession(object sender, System.EventArgs e)
		{
			// Update the form to show just-started session
			isDownload = transfer.Status == TransferStatus.Downloading;
			labelResult.Visible = false;
			icon.Visible = false;
			labelTransferring.Text = isDownload? "Downloading" : "Uploading";
			labelFilename.Text = "Initializing transfer...";
			labelTimeLeft.Text = "";
			// An empty transfer path is shown as the process's current directory.
			labelDownloadTo.Text = transfer.Path.Length == 0? Environment.CurrentDirectory : transfer.Path;
			labelDownloadTo0.Text = isDownload? "Download to" : "Upload from";
			labelTransferRate.Text = "";
			cancelButton.Enabled = true;
			openButton.Enabled = false;
			openFolderButton.Enabled = false;

			UpdateInfo();
		}

		private void transfer_BeginFile(object sender, System.EventArgs e)
		{
			// Update the status form to show it transfering a file
			this.progressBar.Minimum = 0;
			// ProgressBar limits are int, so lengths above int.MaxValue are clamped;
			// PositionChanged clamps Value the same way.
			this.progressBar.Maximum = (int)Math.Min(int.MaxValue, transfer.Length);

			// With no local filename the data goes nowhere on disk, so the destination is shown as
			// "Memory".
			if (transfer.LocalFilename == null || transfer.LocalFilename.Length == 0)
			{
				labelFilename.Text = "";
				labelDownloadTo.Text = "Memory";
			}
			else
			{
				labelFilename.Text = System.IO.Path.GetFileName(transfer.LocalFilename);
				labelDownloadTo.Text = System.IO.Path.GetDirectoryName(transfer.LocalFilename);
			}

			// Open Folder becomes available whenever a destination label is shown, including
			// "Memory".
			this.openFolderButton.Enabled = this.labelDownloadTo.Text.Length > 0;

			this.fileStart = DateTime.Now;
			this.timer.Enabled = true;

			// Initial update to file status displays
			UpdateInfo();
		}

		/// <summary>
		/// Only a Completed file sets lastFileTransferred and enables Open; any other file status
		/// leaves Open disabled.
		/// </summary>
		private void transfer_EndFile(object sender, Transfer2.EndFileEventArgs e)
		{
			// If the transfer was successfull
			if (e.FileStatus == TransferFileStatus.Completed)
			{
				// Save the filename of the file that was transfered so we can open it later
				this.lastFileTransferred = transfer.LocalFilename;
				this.openButton.Enabled = this.lastFileTransferred != null && this.lastFileTransferred.Length > 0;
			}
			else
			{
				this.openButton.Enabled = false;
			}

			openFolderButton.Enabled = labelDownloadTo.Text.Length > 0;

			// Stopping the timer and calling timer_Tick directly gives one final redraw with the
			// file's end figures.
			timer.Enabled = false;
			timer_Tick(sender, e);
		}

		private void transfer_EndSession(object sender, System.EventArgs e)
		{
			// Unsubscribing first stops any later event from reaching this window while it tears
			// down or changes its layout.
			transfer.BeginSession -= this.beginSessionEventHandler;
			transfer.BeginFile -= this.beginFileEventHandler;
			transfer.EndFile -= this.endFileEventHandler;
			transfer.EndSession -= this.endSessionEventHandler;
			transfer.PositionChanged -= this.positionChangedEventHandler;

			// If the transfer is over and the check box is set, just close the window
			if (this.checkboxCloseWhenComplete.Checked)
			{
				// Cleared before Close so that Dispose does not try to unsubscribe a second time.
				this.transfer = null;	// Don't want anybody else calling methods on the transfer!
				this.Close();
				return;
			}

			this.checkboxCloseWhenComplete.Enabled = false;

			// At the very end of the session, make sure the "Close"
			// button is focused exactly like other Windows dialogs
			// when an operation is complete.
			this.AcceptButton = this.cancelButton;
			this.cancelButton.Text = "Close";
			this.cancelButton.Enabled = true;

			// Change the title of the window
			if (this.isDownload)
				this.Text = transfer.Status == TransferStatus.Completed? "100% Downloaded" : "Download Failed";
			else
				this.Text = transfer.Status == TransferStatus.Completed? "100% Uploaded" : "Upload Failed";

			// Change the names of the labels on the left position
			if (this.isDownload)
			{
				this.labelTimeLeft0.Text = "Downloaded:";
			}
			else
			{
				this.labelTimeLeft0.Text = "Uploaded";
			}

			if (!string.IsNullOrEmpty(transfer.LocalFilename))
				labelFilename.Text = transfer.LocalFilename;
			else if (this.lastFileTransferred != null)
				labelFilename.Text = this.lastFileTransferred;
			else
				labelFilename.Text = "";
			
			this.icon.Visible = true;
			// Picks the image by index: download completed is 0, download failed is 1, upload
			// completed is 2 and upload failed is 3.
			icon.Image = imageList.Images[(this.isDownload? 0 : 2) + (transfer.Status == TransferStatus.Completed? 0 : 1)];
			switch (transfer.Status)
			{
				case TransferStatus.CanceledByLocal:
					labelResult.Text = "Canceled by you";
					break;
				case TransferStatus.CanceledByRemote:
					labelResult.Text = "Canceled by the remote system";
					break;
				case TransferStatus.Completed:
					labelResult.Text = isDownload? "Download complete" : "Upload complete";
					break;
				case TransferStatus.Failed:
					labelResult.Text = "Transfer failed";
					break;
			}

			labelResult.Visible = true;

			// No matter what the status was, we have come to an end and we now need to indicate that
			if (transfer.Status == TransferStatus.Completed)
				this.labelTransferring.Text = isDownload? "Saved:" : "Sent:";
			else
				this.labelTransferring.Text = isDownload? "Not saved" : "Not sent";
			
			// Everything this handler needs from the transfer has been read, so the window lets go
			// of it here.
			this.transfer = null;	// Don't want anybody else calling methods on the transfer!
		}

		private void transfer_PositionChanged(object sender, System.EventArgs e)
		{
			// Update progress bar and other status labels
			if (this.progressBar.Maximum > 0)
				this.progressBar.Value = (int)Math.Min(int.MaxValue, transfer.Position);
			UpdateInfo();

			// We keep resetting the timer because we want it to keep counting after all the transfers happen
			timer.Enabled = false;
			timer.Enabled = true;
		}

		/// <summary>
		/// Example: 3725 seconds gives TotalHours 1.03, so "1 hr ", then TotalMinutes 62 with
		/// Minutes 2, so "2 min ", then "5 sec", for "1 hr 2 min 5 sec".
		/// </summary>
		private string NiceTimeSpan(TimeSpan span)
		{
			StringBuilder sb = new StringBuilder();

			if (span.TotalHours > 1)
				sb.Append($"{(int)span.TotalHours} hr ");

			if (span.TotalMinutes > 1)
				sb.Append($"{span.Minutes:0} min ");

			sb.Append($"{span.Seconds} sec");

			return sb.ToString();
		}

		/// <summary>
		/// Uses decimal units of 1000: 1,500,000 gives "1.50 MB", 2048 gives "2.0 KB", and 500
		/// gives "500 Bytes".
		/// </summary>
		private string NiceSize(long sizeInBytes)
		{
			float fSize = (float)sizeInBytes;

			if (fSize > 1000000.0f)
				return $"{fSize/1000000.0f:#.00} MB";
			else if (fSize > 1000)
				return $"{fSize/1000.0f:#.0} KB";
			else
				return $"{fSize:0} Bytes";
		}

		/// <summary>
		/// Refreshes the time-left, rate and title from the transfer's position and fileStart; it
		/// reads this.transfer, so it must not run after the session has ended.
		/// </summary>
		private void UpdateInfo()
		{
			string progressText;
			long rateInBytesPerSecond;
			TimeSpan elapsed = DateTime.Now.Subtract(fileStart);
			long elapsedSeconds = (long)elapsed.TotalSeconds;
			long sizeOfTransferInBytes = this.transfer.Length;

			// The rate is the integer average bytes per whole second since fileStart, and is zero
			// during the first second.
			if (elapsedSeconds > 0)
				rateInBytesPerSecond = transfer.Position / elapsedSeconds;
			else
				rateInBytesPerSecond = 0;

			if (sizeOfTransferInBytes > 0)
				progressText = $"{this.NiceSize(transfer.Position)} of {this.NiceSize(sizeOfTransferInBytes)} copied";
			else
				progressText = $"{this.NiceSize(transfer.Position)} copied";

			if (rateInBytesPerSecond > 0 && sizeOfTransferInBytes > 0)
			{
				// Example: with Position 500,000, Length 1,000,000 and 10 s elapsed, the rate is
				// 50,000 B/s, so 500,000/50,000 = 10, plus 1 gives "11 sec (500.0 KB of 1.00 MB
				// copied)"; the added second keeps the estimate from showing 0.
				labelTimeLeft.Text = $"{NiceTimeSpan(new TimeSpan(0, 0, 1 + (int)((this.transfer.Length - this.transfer.Position) / rateInBytesPerSecond)))} ({progressText})";
			}
			else
			{
				labelTimeLeft.Text = progressText;
			}

			labelTransferRate.Text = this.NiceSize(rateInBytesPerSecond) + "/Sec";

			if (sizeOfTransferInBytes > 0)
			{
				// Integer percent: 500,000 * 100 / 1,000,000 gives "50% Complete".
				this.Text = $"{transfer.Position * 100 / sizeOfTransferInBytes}% Complete";
			}
			else
			{
				this.Text = isDownload ? "Downloading" : "Uploading";
			}
			// Forces an immediate repaint, so the new figures appear even when events arrive
			// faster than the message loop paints.
			this.Update();
		}

		private void timer_Tick(object sender, System.EventArgs e)
		{
			// fileStart is MinValue until the first BeginFile, and UpdateInfo needs a real start
			// time.
			if (fileStart != DateTime.MinValue)
				UpdateInfo();
		}

		private void openButton_Click(object sender, System.EventArgs e)
		{
			int result = TransferStatusWindow.ShellExecute(0, "OPEN", lastFileTransferred, null, null, 1);
			if (result < 32)
			{
				// Error While Running Program
				System.Windows.Forms.MessageBox.Show(this, "Unable to open document", "File Transfer", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
			}
		}

		private void openFolderButton_Click(object sender, System.EventArgs e)
		{
			// Opens the directory of the last completed file, not the directory shown in the
			// destination label.
			int result = TransferStatusWindow.ShellExecute(0, "OPEN", System.IO.Path.GetDirectoryName(lastFileTransferred), null, null, 1);
			if (result < 32)
			{
				// Error While Running Program
				System.Windows.Forms.MessageBox.Show(this, "Unable to open folder", "File Transfer", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
			}
		}

		private void checkboxCloseWhenComplete_CheckedChanged(object sender, System.EventArgs e)
		{
			// Just close this dialog box if the check box is selected and the transfer is already complete
			if(this.checkboxCloseWhenComplete.Checked && 
				(transfer.Status != TransferStatus.Downloading && transfer.Status != TransferStatus.Uploading))
			{
				this.Close();
			}
		}

    private void version_Click(object sender, EventArgs e)
    {
    }
	}
}
