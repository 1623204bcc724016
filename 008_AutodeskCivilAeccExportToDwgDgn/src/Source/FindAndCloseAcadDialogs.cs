using System;
using System.Runtime.InteropServices;
using System.Threading;

namespace Autodesk.Civil.AeccExportToDwgDgn.Source
{
    /// <summary>
    /// While an export runs, a background thread looks for the host's dialogs that would stop it
    /// ("Alert - File in Use", "Save Drawing", "Browse for Folder", "Group Manager", "Table Style")
    /// and presses their Cancel button. Where there are no such windows (no user32), the thread ends.
    /// </summary>
    internal static class FindAndCloseAcadDialogs
    {
        private static readonly string[] DialogTitles = { "Alert - File in Use", "Save Drawing", "Browse for Folder", "Group Manager", "Table Style" };
        private const uint WM_COMMAND = 0x0111;
        private const int IDCANCEL = 2;
        private static Thread _thread;
        private static volatile bool _running;

        [DllImport("user32.dll", CharSet = CharSet.Unicode)]
        private static extern IntPtr FindWindow(string className, string windowName);

        [DllImport("user32.dll")]
        private static extern IntPtr PostMessage(IntPtr hWnd, uint msg, IntPtr wParam, IntPtr lParam);

        public static void Start()
        {
            Stop();
            _running = true;
            _thread = new Thread(Run) { IsBackground = true, Name = "FindAndCloseAcadDialogs" };
            _thread.Start();
        }

        public static void Stop()
        {
            _running = false;
            if (_thread != null)
            {
                _thread.Join(1000);
                _thread = null;
            }
        }

        private static void Run()
        {
            try
            {
                while (_running)
                {
                    foreach (string title in DialogTitles)
                    {
                        IntPtr hWnd = FindWindow(null, title);
                        if (hWnd != IntPtr.Zero)
                        {
                            PostMessage(hWnd, WM_COMMAND, new IntPtr(IDCANCEL), IntPtr.Zero);
                            Utils.WriteLog(string.Format("[Closed dialog] {0}", title));
                        }
                    }
                    Thread.Sleep(200);
                }
            }
            catch (Exception ex)
            {
                // No window manager to ask (user32 missing): nothing to close.
                Utils.WriteLog(string.Format("FindAndCloseAcadDialogs stopped: {0}", ex.Message));
            }
        }
    }
}
