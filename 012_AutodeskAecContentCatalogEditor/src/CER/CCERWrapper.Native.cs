/*
 * Declares the native MINIDUMP_EXCEPTION_INFORMATION layout for the Windows MiniDumpWriteDump
 * call.
 */
using System;
using System.Runtime.InteropServices;

namespace Autodesk.Aec.Content.CatalogEditor.CER
{
    partial class CCERWrapper
    {
        /// <summary>The exception record handed to MiniDumpWriteDump.</summary>
        [StructLayout(LayoutKind.Sequential, Pack = 4)]
        private struct MINIDUMP_EXCEPTION_INFORMATION
        {
            public int ThreadId;
            public IntPtr Exception;
            /// <summary>
            /// Nonzero means Exception points into the dumped process's memory.
            /// </summary>
            public int ClientPointers;
        }
    }
}
