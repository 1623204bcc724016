/*
 * Wraps a native connection point pointer so managed code can read, write and count its property
 * values by index. Each indexer access asks the native bracket operator for the slot at that
 * index, so values are read and written in place rather than held in managed fields. Both disposal
 * paths run empty hooks, so this wrapper never deletes the pointer it was given.
 */
using System;

namespace Autodesk.Aec.Content{
    public partial class CaMgdConnectionPoint: IDisposable
    {
        #region Creation from C++/CLI braces

        /// <summary>
        /// Create CaMgdConnectionPoint From C++/CLI  CaMgdConnectionPoint
        /// CLI delete CaConnectionPoint by calling Finalize and Dispose functions
        /// </summary>
        /// <param name="cp"></param>
        public unsafe CaMgdConnectionPoint(CaConnectionPoint* cp)
        {
            // The pointer is stored as given, with no null check, and every member passes it
            // straight to native calls.
            m_cp = cp;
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
        public unsafe CaConnectionPoint* Value=> m_cp;

        /// <summary>
        /// index here is 0-based.
        /// </summary>
        unsafe public CaMgdContentValue this[int index]
        {
            get
            {
                // Each read builds a new value wrapper over the native slot, so two reads of the
                // same index give different managed objects over the same slot.
                return new CaMgdContentValue(NativeMethods.CaConnectionPoint_operator_bracket(m_cp, index), false);
            }
            set
            {
                // Assigning null clears the slot through reset instead of assigning from a value,
                // so null can be used to empty a property.
                if (object.ReferenceEquals(value, null))
                {
                    NativeMethods.CaContentValue_reset(NativeMethods.CaConnectionPoint_operator_bracket(m_cp, index));
                }
                else
                {
                    NativeMethods.CaContentValue_assignFrom(NativeMethods.CaConnectionPoint_operator_bracket(m_cp, index), value.Value);
                }
            }
        }

        /// <summary>
        /// The native size is cast to int. With the 0-based indexing above, a count of 3 pairs with
        /// indexes 0, 1 and 2.
        /// </summary>
        unsafe public int ConnetionPointPropertyCount => (int)NativeMethods.CaConnectionPoint_size(m_cp);


        public void Dispose()
        {
            // Dispose(true) takes the DisposeNative path, and SuppressFinalize then keeps the
            // garbage collector from running a finalizer for this object.
            this.Dispose(true);
            System.GC.SuppressFinalize(this);
        }
        #endregion

        #region P/Invoke methods

        // declaration of the multiple virtual destructor calls embedded in C#-wrapper
        private void DisposeNative() { }

        // declaration of the multiple virtual destructor calls embedded in C#-wrapper
        private void FinalizeNative() { }

        #endregion Declaration of non imported/exported native functions used in managed code.

        #region Fields
        unsafe private CaConnectionPoint* m_cp;
        #endregion
    }
}
