/*
 * Owns a native part set: it lazily wraps the set's part definition, creates new parts through it,
 * and deletes the native set when disposed. The pointer handed to the constructor becomes owned by
 * this wrapper, so the caller must not free it separately. Disposal runs the native destructor
 * first and then frees the memory.
 */
using System;
namespace Autodesk.Aec.Content{
    public partial class CaMgdPartSet : IDisposable
    {
        #region Creation from C++/CLI braces

        /// <summary>
        /// Create CaMgdPartSet From C++/CLI  CaMgdPartSet
        /// CLI delete CaPartSet by calling Finalize and Dispose functions
        /// </summary>
        /// <param name="caPartSet"></param>
        public unsafe CaMgdPartSet(CaPartSet* caPartSet)
        {
            m_caPartSet = caPartSet;
        }

        #endregion

        #region IDisposable Members
        public unsafe CaMgdPartDefinition PartDefinition
        {
            get
            {
                // Lazy cache: the first read fetches and wraps the native definition, and later
                // reads return that same managed object without another native call. There is no
                // lock around this check.
                if (m_partDefinition == null)
                {
                    CaPartDefinition* caPartDefinition = NativeMethods.CaPartSet_partDefinition(m_caPartSet);
                    m_partDefinition = new CaMgdPartDefinition(caPartDefinition);
                }
                return m_partDefinition;
            }
        }

        public void Dispose()
        {
            this.Dispose(true);
            System.GC.SuppressFinalize(this);
        }

        #endregion

        public unsafe CaPartSet* Value => m_caPartSet;

        #region Non-exposed API

        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions]
        protected virtual void Dispose([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)] bool disposing)
        {
            if (disposing) this.DisposeNative();
            else this.FinalizeNative();
        }

        #endregion

        #region P/Invoke methods
        // declaration of the multiple virtual destructor calls embedded in C#-wrapper
        unsafe void DisposeNative()
        {
            // Clean up native data.
            CaPartSet* caPartSet = m_caPartSet;
            if (caPartSet != null)
            {
                // The field is cleared before the native delete, so a second Dispose finds null
                // and skips deleting the set again.
                m_caPartSet = null;
                // The destructor must run before operator_delete releases the memory; in the
                // reverse order the destructor would run on freed memory.
                NativeMethods.delete_CaPartSet(caPartSet);
                NativeMethods.operator_delete((void*)caPartSet);
            }
        }

        // declaration of the multiple virtual destructor calls embedded in C#-wrapper
        unsafe void FinalizeNative()
        {
            // Free up native resources.
            CaPartSet* caPartSet = m_caPartSet;
            if (caPartSet != null)
            {
                // Same destructor-then-free sequence as DisposeNative, reached when Dispose is
                // called with disposing set to false.
                NativeMethods.delete_CaPartSet(caPartSet);
                NativeMethods.operator_delete((void*)caPartSet);
            }
        }

        #endregion Declaration of non imported/exported native functions used in managed code.

        #region Methods
        public unsafe CaMgdPart CreateNewPart(int connectionPointCount)
        {
            // The count is passed to the native call unchanged, and the resulting pointer is
            // wrapped with the second constructor argument set to true.
            return new CaMgdPart(NativeMethods.CaPartSet_createNewPart(m_caPartSet, connectionPointCount), true);
        }
        #endregion 

        #region Fields

        unsafe private CaPartSet* m_caPartSet;

        /// <summary>
        /// Null until the first read of PartDefinition.
        /// </summary>
        private CaMgdPartDefinition m_partDefinition;
        #endregion
    }
}
