using System;

namespace Autodesk.Aec.Content
{
    /// <summary>
    /// Wraps a native foreign key info without owning it. Both cleanup paths are empty, so
    /// disposing never frees it, and the native object must outlive this wrapper.
    /// </summary>
    public partial class CaMgdForeignKeyInfo: IDisposable
    {
        #region Creation from C++/CLI braces

        /// <summary>
        /// Create CaMgdForeignKeyInfo From C++/CLI  CaMgdForeignKeyInfo
        /// CLI delete CCaForeignKeyInfo by calling Finalize and Dispose functions
        /// </summary>
        /// <param name="foreignKeyInfo"></param>
        public unsafe CaMgdForeignKeyInfo(CaForeignKeyInfo* foreignKeyInfo)
        {
            m_foreignKeyInfo = foreignKeyInfo;
        }

        #endregion
        #region Protected Methods
        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions]
        protected virtual void Dispose([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)] bool disposing)
        {
            if (disposing) this.DisposeNative();
            else this.FinalizeNative();
        }

        #endregion

        #region IDisposable Members

        public void Dispose()
        {
            this.Dispose(true);
            System.GC.SuppressFinalize(this);
        }

        #endregion

        #region Internal members
        /// <summary>
        /// Exposes the raw pointer so it can be passed back to native calls.
        /// </summary>
        public unsafe CaForeignKeyInfo* Value => m_foreignKeyInfo;
        #endregion

        #region P/Invoke methods

        // declaration of the multiple virtual destructor calls embedded in C#-wrapper
        private void DisposeNative() { }

        // declaration of the multiple virtual destructor calls embedded in C#-wrapper
        private void FinalizeNative() { }

        #endregion Declaration of non imported/exported native functions used in managed code.

        #region Fields
        unsafe private CaForeignKeyInfo* m_foreignKeyInfo;
        #endregion

    }
}
