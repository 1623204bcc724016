/*
 * Wraps a native reference data set, which it either builds from a collection of column
 * definitions or adopts from an existing pointer. Building takes two steps: raw native memory is
 * allocated with operator_new, then the native constructor runs on that memory. A finally block
 * frees the memory if that constructor throws. Disposal reverses the steps, running the native
 * destructor and then operator_delete. Either way, the wrapper owns the pointer and deletes it
 * when disposed.
 */
using System;

namespace Autodesk.Aec.Content{
    public partial class CaMgdReferenceDataSet : IDisposable
    {
        // Create a new native reference data set from the column definitions.
        public unsafe CaMgdReferenceDataSet(CaMgdPartAttributeDefinitionCollection columnDef)
        {
            // The fixed byte count is passed unchanged to operator_new, and the native constructor
            // then builds the object inside that block.
            CaReferenceDataSet* memory = (CaReferenceDataSet*)NativeMethods.operator_new(104UL);
            // Set to true only after construction returns, so the finally block can tell whether
            // the constructor threw.
            bool constructed = false;
            CaReferenceDataSet* referenceDataSet;
            try
            {
                if (memory != null)
                {
                    referenceDataSet = NativeMethods.CaReferenceDataSet_ctor2(memory, columnDef.Value);
                }
                else
                {
                    // When allocation returns null, no constructor runs and the field ends up
                    // null; constructed still becomes true, so the finally block frees nothing.
                    referenceDataSet = null;
                }
                constructed = true;
            }
            finally
            {
                if (!constructed)
                {
                    // Runs only when ctor2 threw. The memory is released without a destructor call
                    // because no object was built in it.
                    NativeMethods.operator_delete((void*)memory);
                }
            }

            // The field is assigned only after the try block finishes normally; if the constructor
            // threw, the exception leaves this constructor before this line.
            m_referenceDataSet = referenceDataSet;
        }

        // Create From caReferenceDataSet.
        public unsafe CaMgdReferenceDataSet(CaReferenceDataSet* referenceDataSet)
        {
            m_referenceDataSet = referenceDataSet;
        }

        #region Protected members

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

        public unsafe CaReferenceDataSet* Value => m_referenceDataSet;
        /// <summary>
        /// Builds a new collection wrapper on each read. That wrapper's disposal frees nothing, so
        /// this set keeps ownership of its definitions.
        /// </summary>
        public unsafe CaMgdPartAttributeDefinitionCollection Definition => new CaMgdPartAttributeDefinitionCollection(NativeMethods.CaReferenceDataSet_definition(m_referenceDataSet));

        #endregion

        #region P/Invoke methods

        // declaration of the multiple virtual destructor calls embedded in C#-wrapper
        private unsafe void DisposeNative()
        {
            CaReferenceDataSet* referenceDataSet = m_referenceDataSet;
            if (referenceDataSet != null)
            {
                // The field is cleared before destruction, so a repeated Dispose does nothing.
                m_referenceDataSet = null;
                // The destructor runs before the memory is freed, the reverse of the
                // allocate-then-construct order in the first constructor.
                NativeMethods.CaReferenceDataSet_dtor0(referenceDataSet);
                NativeMethods.operator_delete((void*)referenceDataSet);
            }
        }

        // declaration of the multiple virtual destructor calls embedded in C#-wrapper
        private unsafe void FinalizeNative()
        {
            CaReferenceDataSet* referenceDataSet = m_referenceDataSet;
            if (referenceDataSet != null)
            {
                NativeMethods.CaReferenceDataSet_dtor0(referenceDataSet);
                NativeMethods.operator_delete((void*)referenceDataSet);
            }
        }

        #endregion Declaration of non imported/exported native functions used in managed code.

        #region Fields

        unsafe private CaReferenceDataSet* m_referenceDataSet;

        #endregion

    }
}
