/*
 * Exposes the native trace log singleton as a single managed object, through which tracing is
 * switched on or off and its priority level set. The wrapper is created on the first read of
 * Instance and handed back on later reads. Disposal releases nothing native.
 */
using System;

namespace Autodesk.Aec.Content{
    public partial class CaMgdTraceLog : IDisposable
    {
        /// <summary>
        /// Null until the first read of Instance, then holds the one wrapper.
        /// </summary>
        private static CaMgdTraceLog s_instance = null;
        /// <summary>
        /// Private lock object, used only to guard the creation of s_instance.
        /// </summary>
        private static object s_obj = new Object();

        /// <summary>
        /// The constructor is private, so the Instance getter is the only place in this class that
        /// creates a wrapper.
        /// </summary>
        unsafe private CaMgdTraceLog(CaTraceLog* traceLog)
        {
            m_pTraceLog = traceLog;
        }

        #region IDisposable Members
        public static unsafe CaMgdTraceLog Instance
        {
            get
            {
                //because we donn't know where this function is called we need to consider multi-Instantiation, here the lock does everying right.
                if (s_instance == null)
                {
                    lock (s_obj)
                    {
                        // The second check inside the lock lets a thread that waited on the lock
                        // see the instance another thread just set, so it does not create a second
                        // wrapper.
                        if (s_instance == null)
                        {
                            CaMgdTraceLog _traceLog = new CaMgdTraceLog(NativeMethods.CaTraceLog_getInstance());
                            s_instance = _traceLog;
                        }
                    }
                }
                return s_instance;
            }
        }

        public void Dispose()
        {
            this.Dispose(true);
            System.GC.SuppressFinalize(this);
        }

        protected virtual void Dispose([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)] bool disposing)
        {
            // DisposeNative is empty and s_instance is not cleared, so Instance keeps returning
            // this same object after disposal.
            if (disposing) this.DisposeNative();
        }

        #endregion

        unsafe public void EnableTrace([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)] bool isEnabled)
        {
            NativeMethods.CaTraceLog_enableTrace(m_pTraceLog, isEnabled);
        }


        unsafe public void SetPriority(CaMgdSyslogLevel priority)
        {
            // The cast converts by numeric value, so each CaMgdSyslogLevel member maps to the
            // CaSyslogLevel member that has the same underlying number.
            NativeMethods.CaTraceLog_setPriority(m_pTraceLog, (CaSyslogLevel)priority);
        }

        #region P/Invoke methods

        // declaration of the multiple virtual destructor calls embedded in C#-wrapper
        void DisposeNative() { }
        #endregion Declaration of non imported/exported native functions used in managed code.

        #region Fields
        unsafe private CaTraceLog* m_pTraceLog;
        #endregion

    }
}
