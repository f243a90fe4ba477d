/*
 * Sends a string to another window with the Win32 WM_COPYDATA message, passing this process's main
 * window handle as the sender.
 */
using System;
using System.Diagnostics;
using System.Runtime.InteropServices;
using Noemi.Metier;

namespace Noemi.Utilitaires
{
    internal static class MessageWin32
    {
        internal const int WM_COPYDATA = 0x004A;

        public static void SendString(IntPtr hWnd, string msg)
        {
            // Get the message ready to send.
            IntPtr stringBuffer = Marshal.StringToHGlobalUni(msg);

            // Prepare the structure that stores the message.
            COPYDATASTRUCT copyData;
            copyData.dwData = IntPtr.Zero;
            // Size in bytes of the UTF-16 text at two bytes per char, leaving out the terminating
            // null that StringToHGlobalUni also writes.
            copyData.cbData = (msg.Length * 2);
            copyData.lpData = stringBuffer;

            IntPtr hwOrig = Process.GetCurrentProcess().MainWindowHandle;

            // Send the message.
            NativeMethods.SendMessage(hWnd, WM_COPYDATA, hwOrig, ref copyData);
        }

        /// <summary>
        /// Field order and types follow the native COPYDATASTRUCT so that it can be passed by ref
        /// to SendMessage.
        /// </summary>
        internal struct COPYDATASTRUCT
        {
            public IntPtr dwData;
            public int cbData;
            public IntPtr lpData;
        }
    }
}
