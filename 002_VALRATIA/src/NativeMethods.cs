/*
 * Declares three user32 functions that the add-in calls directly. SetLastError lets a caller read
 * the Win32 error after a failed call.
 */
using System;
using System.Runtime.InteropServices;

namespace VALRATIA
{
    /// <summary>The Windows functions the add-in calls.</summary>
    internal static class NativeMethods
    {
        /// <summary>
        /// CharSet.Unicode binds the wide-character entry points, so strings pass as UTF-16.
        /// </summary>
        [DllImport("user32.dll", SetLastError = true, CharSet = CharSet.Unicode)]
        internal static extern IntPtr FindWindowEx(IntPtr hwndParent, IntPtr hwndChildAfter, string lpszClass, string lpszWindow);

        [DllImport("user32.dll", SetLastError = true, CharSet = CharSet.Unicode)]
        internal static extern bool SetWindowText(IntPtr hwnd, string lpString);

        [DllImport("user32.dll", SetLastError = true)]
        internal static extern bool PostMessage(IntPtr hWnd, uint msg, IntPtr wParam, IntPtr lParam);
    }
}
