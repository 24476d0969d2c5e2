/*
 * Shows a folder animation inside a Windows Forms parent by wrapping a native SysAnimate32 control
 * in a NativeWindow. The constructor creates the child window and loads a clip from the module
 * that defines Transfer2. Handle changes reload the clip, and Show and Hide pair playback with
 * visibility.
 */
using Microsoft.Win32;
using System;
using System.Windows.Forms;
using System.Reflection;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography;
using System.Xml.Serialization;
using System.Drawing.Design;
using System.Drawing.Text;
using System.ComponentModel;
using System.Security.Permissions;
using System.Runtime.InteropServices;

namespace TransferStudio
{
    internal sealed class Dates
    {
        public Dates() {}
        public static readonly DateTime Compiled = new DateTime(2012, 5, 16);
        public static readonly DateTime Expires  = new DateTime(2012, 5, 16);
    }

    #region Folders window
    // Folders window class
    class FoldersWindow : NativeWindow {
        private int windowHandle;

        const int WS_CHILD = 0x40000000;
        const int WS_VISIBLE = 0x10000000;
        const int WM_ACTIVATEAPP = 28;
        /// <summary>
        /// ACM_OPEN takes the module instance in wParam and the clip's resource identifier in
        /// lParam.
        /// </summary>
        const int ACM_OPEN = 0x0464;
        const int ACM_PLAY = 0x0465;
        const int ACM_STOP = 0x466;
        const int ACS_TRANSPARENT = 0x0002;
        const int ACS_AUTOPLAY = 0x0004;

        const int IDR_FOLDERS = 1000;

        [DllImport("User32.dll")]
        static extern int SendMessage(IntPtr hWnd, int msg, int wParam, int lParam);
        [DllImport("User32.dll")]
        static extern int SendMessage(IntPtr hWnd, int msg, int wParam, string stringParam);
        
        // Constructor method
        public FoldersWindow(Form parent)  {
            // A Win32Exception from creating the window is caught and ignored, so the form simply
            // has no animation.
            try  {
                CreateParams objMyCreateParams = new CreateParams();
                objMyCreateParams.Parent = parent.Handle;
                objMyCreateParams.Caption = "";
                objMyCreateParams.ClassName = "SysAnimate32";
                objMyCreateParams.X = 8;
                objMyCreateParams.Y = 2;
                objMyCreateParams.Height = 56;
                objMyCreateParams.Width = 290;
                // ACS_TRANSPARENT draws the clip over the parent's background, and ACS_AUTOPLAY
                // starts playback once the clip is opened.
                objMyCreateParams.Style =  WS_CHILD | WS_VISIBLE | ACS_TRANSPARENT | ACS_AUTOPLAY;

                // create the handle
                CreateHandle(objMyCreateParams);
                // ACM_OPEN needs the handle that CreateHandle just made, so it must come after
                // that call.
                SendMessage(this.Handle, ACM_OPEN, (int)Marshal.GetHINSTANCE(typeof(Transfer2).Module), IDR_FOLDERS);
                SendMessage(this.Handle, ACM_PLAY, 0, 0);
            }
            catch (Win32Exception)  {
            }
        }

        [PermissionSet(SecurityAction.Demand, Name = "FullTrust")]
        protected override void OnHandleChange() {
            windowHandle = (int)this.Handle;
            SendMessage(this.Handle, ACM_OPEN, (int)Marshal.GetHINSTANCE(typeof(Transfer2).Module), IDR_FOLDERS);
            SendMessage(this.Handle, ACM_PLAY, 0, 0);
        }

        public void Show() {
            SendMessage(this.Handle, ACM_PLAY, 0, 0);
            Win32.ShowWindow(this.Handle, 1);
        }
        /// <summary>
        /// Stops the clip before hiding the window, mirroring Show.
        /// </summary>
        public void Hide() {
            SendMessage(this.Handle, ACM_STOP, 0, 0);
            Win32.ShowWindow(this.Handle, 0);
        }
    }
    #endregion
}
