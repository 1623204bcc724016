/*
 * Gives managed code indexed, read-only access to a native collection of part attribute
 * definitions and to its element count. Each index lookup asks the native collection for that
 * element and wraps the result in a new managed definition object. Both disposal paths call empty
 * hooks, so the wrapper leaves the native collection alive and its lifetime stays with whoever
 * produced the pointer.
 */
using System;

namespace Autodesk.Aec.Content{
    public partial class CaMgdPartAttributeDefinitionCollection : IDisposable
    {
        // Create From caMgdPartAttributeDefinitionCollection, Class does not provide delete.
        public unsafe CaMgdPartAttributeDefinitionCollection(CaPartAttributeDefinitionCollection* caPartAttributeDefinitionCollection)
        {
            m_caPartAttributeDefinitionCollection = caPartAttributeDefinitionCollection;
        }

        /// <summary>
        /// Nothing is cached, so every access creates a new wrapper. Two reads of the same index
        /// return different managed objects that wrap the same native element.
        /// </summary>
        public unsafe CaMgdPartAttributeDefinition this[int index] => new CaMgdPartAttributeDefinition(NativeMethods.CaPartAttributeDefinitionCollection_indexer(m_caPartAttributeDefinitionCollection, index));

        /// <summary>
        /// The native element count is cast to int before it is returned.
        /// </summary>
        public unsafe int Size => (int)NativeMethods.CaPartAttributeDefinitionCollection_size(m_caPartAttributeDefinitionCollection);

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
            // Disposing reaches only the empty DisposeNative, so the collection pointer stays
            // valid and Value keeps returning it afterwards.
            this.Dispose(true);
            System.GC.SuppressFinalize(this);
        }

        #endregion

        #region Internal members

        public unsafe CaPartAttributeDefinitionCollection* Value => m_caPartAttributeDefinitionCollection;

        #endregion

        #region P/Invoke methods

        // declaration of the multiple virtual destructor calls embedded in C#-wrapper
        private void DisposeNative() { }

        // declaration of the multiple virtual destructor calls embedded in C#-wrapper
        private void FinalizeNative() { }

        #endregion Declaration of non imported/exported native functions used in managed code.

        #region Fields

        unsafe private CaPartAttributeDefinitionCollection* m_caPartAttributeDefinitionCollection;
        #endregion

    }
}
