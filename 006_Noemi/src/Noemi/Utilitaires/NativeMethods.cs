/*
 * Declares P/Invoke signatures for five Win32 functions; the class holds no state.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;

namespace Noemi.Utilitaires
{
    /// <summary>
    /// Win32 functions the program calls: window messages and z-order (user32), INI files
    /// (kernel32) and the connection state (wininet).
    /// </summary>
    internal static class NativeMethods
    {
        /// <summary>
        /// lParam is passed by ref so the structure's address reaches the window, as a WM_COPYDATA
        /// message needs.
        /// </summary>
        [DllImport("user32.dll", CharSet = CharSet.Auto)]
        internal static extern IntPtr SendMessage(IntPtr hWnd, int Msg, IntPtr wParam, ref MessageWin32.COPYDATASTRUCT lParam);

        [DllImport("user32.dll", SetLastError = true)]
        internal static extern bool SetWindowPos(HandleRef hWnd, HandleRef hWndInsertAfter, int X, int Y, int cx, int cy, int uFlags);

        /// <summary>
        /// retVal receives the value, or def when the key is missing; size must not exceed retVal's
        /// capacity.
        /// </summary>
        [DllImport("kernel32.dll", CharSet = CharSet.Unicode)]
        internal static extern int GetPrivateProfileString(string section, string key, string def, StringBuilder retVal, int size, string filePath);

        [DllImport("kernel32.dll", CharSet = CharSet.Unicode)]
        internal static extern long WritePrivateProfileString(string section, string key, string val, string filePath);

        /// <summary>
        /// description receives the connection flags.
        /// </summary>
        [DllImport("wininet.dll")]
        internal static extern bool InternetGetConnectedState(out int description, int reservedValue);
    }
}
