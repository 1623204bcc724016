/*
 * Wraps a natively allocated VelbeNorImp in the BelretecDEMVectorImport importer and publishes it
 * through BelretecDEMVectorCodec. The importer's constructor reserves memory for the
 * implementation and constructs it in place; if construction throws, it frees that memory before
 * the exception propagates. The resulting pointer stays in m_pImp. Close passes m_pImp to
 * CloseImp, and Dispose calls ReleaseImp. The codec holds no state and creates a new importer on
 * each read of Importer.
 */
using System;
using AmberCore.IsdCodecAPI.Common;


namespace VelbeNor
{
    public partial class BelretecDEMVectorImport
        : IVectorImporter
    {
        #region Private Field

        /// <summary>
        /// Points at the constructed implementation, or is null when the allocation returned null.
        /// </summary>
        private unsafe VelbeNorImp* m_pImp;
        private Point m_pt;

        #endregion Private Field

        #region Constructor

        public unsafe BelretecDEMVectorImport()
        {
            VelbeNorImp* pMemory = (VelbeNorImp*)AllocateImp(104ul);
            bool constructed = false;
            VelbeNorImp* pImp;
            try
            {
                // A null allocation skips construction and leaves pImp null instead of throwing.
                pImp = pMemory != null ? ConstructImp(pMemory) : null;
                // Set only after ConstructImp returns, so the finally block can tell a thrown
                // construction from a normal one.
                constructed = true;
            }
            finally
            {
                // On a thrown construction the raw block is deleted and the exception propagates,
                // so the memory is not left behind.
                if (!constructed)
                    DeleteImp(pMemory);
            }
            m_pImp = pImp;
            m_pt = new Point();
        }

        #endregion Constructor

        #region Public Method

        public unsafe void Close()
        {
            CloseImp(m_pImp);
        }

        #endregion Public Method

        #region IDisposable Members

        // More details in "http://www.codeproject.com/Articles/15360/Implementing-IDisposable-and-the-Dispose-Pattern-P"
        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                // Native release runs only on explicit disposal.
                ReleaseImp();
            }
            return;
        }

        public void Dispose()
        {
            // Take yourself off the Finalization queue, since has already been disposed of manually
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        #endregion IDisposable Members
    }


    public class BelretecDEMVectorCodec : IVectorCodec, IDisposable
    {
        #region Constructor

        public BelretecDEMVectorCodec()
        {
        }

        #endregion Constructor

        #region IVectorCodec Members

        public string Name
        {
            get { return "BelretecDEMVectorCodec"; }
        }

        public string FormatType
        {
            get { return "BelretecDEMFile"; }
        }

        public IVectorImporter Importer
        {
            get { return new BelretecDEMVectorImport(); }
        }

        public IVectorExporter Exporter 
        {
            get { return null; }
        }
        
        #endregion IVectorCodec Members

        #region IDisposable Members

        // More details in "http://www.codeproject.com/Articles/15360/Implementing-IDisposable-and-the-Dispose-Pattern-P"
        protected virtual void Dispose(bool disposing)
        {
            return;
        }

        public void Dispose()
        {
            // Take yourself off the Finalization queue, since has already been disposed of manually
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        #endregion IDisposable Members
    }
}
