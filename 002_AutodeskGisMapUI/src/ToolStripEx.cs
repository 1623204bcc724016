/*
 * Derives a ToolStrip whose answer to the Win32 mouse-activate message lets the click that
 * activates an inactive window also reach the strip. WndProc lets the base class answer first and
 * then rewrites only that answer, using codes the static constructor sets.
 */
using System;
using System.ComponentModel;
using System.Runtime.ExceptionServices;
using System.Windows.Forms;
namespace Autodesk.Gis.Map.UI
{
    /// <summary>
    /// Extends the ToolStrip class.
    /// </summary>
    public class ToolStripEx : ToolStrip
    {
        private System.ComponentModel.Container components = null;
        /// <summary>
        /// These are Win32 message and answer codes, set once in the static constructor. WndProc
        /// reads only the mouse-activate message and two of the answers.
        /// </summary>
        private static int kWM_MOUSEACTIVATE;
        private static int kMA_ACTIVATE;
        private static int kMA_ACTIVATEANDEAT;
        private static int kMA_NOACTIVATE;
        private static int kMA_NOACTIVATEANDEAT;

        static ToolStripEx()
        {
            ToolStripEx.kWM_MOUSEACTIVATE = 33;
            ToolStripEx.kMA_ACTIVATE = 1;
            ToolStripEx.kMA_ACTIVATEANDEAT = 2;
            ToolStripEx.kMA_NOACTIVATE = 3;
            ToolStripEx.kMA_NOACTIVATEANDEAT = 4;
        }

        public ToolStripEx()
        {
        }
        // NOTE: This function is virtual and might need to be overridden in derived classes...
        /// <summary>
        /// Cleans up any resources being used.
        /// </summary>
        /// <param name="disposing">
        /// <c>true</c> if managed resources should be disposed; 
        /// otherwise, false.
        /// </param>
        [
        	HandleProcessCorruptedStateExceptions ()
        ]
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                try
                {
                    if (components != null)
                    {
                        components.Dispose();
                    }
                }
                finally
                {
                    // This runs in finally so the base strip is disposed even when disposing the
                    // container throws.
                    base.Dispose(true);
                }
                return;
            }
            base.Dispose(false);
        }

        private void InitializeComponent()
        {
        }

        protected override void WndProc(ref Message m)
        {
            base.WndProc(ref m);
            if (m.Msg == ToolStripEx.kWM_MOUSEACTIVATE)
            {
                IntPtr ptr = (IntPtr)ToolStripEx.kMA_ACTIVATEANDEAT;
                // Activate-and-eat would discard the click that activated the window, while plain
                // activate lets that same click go on to the strip's items.
                if (m.Result == ptr)
                {
                    ptr = (IntPtr)ToolStripEx.kMA_ACTIVATE;
                    m.Result = ptr;
                }
            }
        }
    }
}
