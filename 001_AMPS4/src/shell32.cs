/*
 * Opens the Windows shell Properties dialog for a given file by calling ShellExecuteEx with the
 * "properties" verb.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace AMPS4
{
    public static class shell32
    {
        private const int SW_SHOW = 5;
        /// <summary>
        /// This mask tells the shell to run the verb through the item's context menu, which the
        /// "properties" verb needs.
        /// </summary>
        private const int SEE_MASK_INVOKEIDLIST = 12;

        [DllImport("shell32.dll", EntryPoint = "ShellExecuteEx")]
        private static extern int ShellExecuteEx(ref SHELLEXECUTEINFO s);

        public static void DisplayFileProperties(string sFullFileAndPathName)
        {
            SHELLEXECUTEINFO info = default;

            // The shell checks cbSize against the structure size, so it must be set before the
            // call.
            info.cbSize = Marshal.SizeOf(info);
            info.lpFile = sFullFileAndPathName;
            info.nShow = SW_SHOW;
            info.fMask = SEE_MASK_INVOKEIDLIST;
            info.lpVerb = "properties";

            // The return value is ignored, so a missing file or a failed call shows nothing to the
            // user.
            ShellExecuteEx(ref info);
        }

        /// <summary>
        /// Fields must stay in this order and with these types to match the native layout.
        /// </summary>
        private struct SHELLEXECUTEINFO
        {
            public int cbSize;
            public int fMask;
            public IntPtr hwnd;
            public string lpVerb;
            public string lpFile;
            public string lpParameters;
            public string lpDirectory;
            public int nShow;
            public IntPtr hInstApp;
            public IntPtr lpIDList;
            public string lpClass;
            public IntPtr hkeyClass;
            public int dwHotKey;
            public IntPtr hIcon;
            public IntPtr hProcess;
        }
    }
}
