/*
 * Adapts a BelretecLeicaReader to the IVectorImporter interface and exposes it through a codec
 * that the codec API identifies by its Name and FormatType. BelretecLeicaVectorImport owns one
 * reader, created in its constructor, and forwards each call to it. A caller opens a path, reads
 * GetDataInfo, walks the points with GetFirstPoint and then GetNextPoint, and finally calls Close
 * and Dispose. BelretecLeicaVectorCodec holds no state and hands out a new importer each time
 * Importer is read.
 */
using System;
using AmberCore.IsdCodecAPI.Common;

namespace ObreRix
{
    public class BelretecLeicaVectorImport
        : IVectorImporter
    {
        #region Private Field

        /// <summary>
        /// Created once in the constructor and never reassigned, so every call after construction
        /// goes to the same reader.
        /// </summary>
        private BelretecLeicaReader m_reader;

        #endregion Private Field

        #region Constructor

        public BelretecLeicaVectorImport()
        {
            m_reader = new BelretecLeicaReader();
        }

        #endregion Constructor

        #region IVectorImporter Members

        public bool Open(string path) 
        {
            return m_reader.Open(path);
        }

        public void Close()
        {
            m_reader.Close();
        }

        public DataInfo GetDataInfo()
        {
            // Builds a new VectorDataInfo on each call from the reader's XYExtent, elevation range
            // and point count.
            return new VectorDataInfo(m_reader.XYExtent, m_reader.MinElevation,
                                      m_reader.MaxElevation, m_reader.NumOfPoints);
        }

        public Point GetFirstPoint()
        {
            return m_reader.FirstPoint;
        }

        public Point GetNextPoint()
        {
            return m_reader.NextPoint;
        }

        #endregion IVectorImporter Members

        #region IDisposable Members

        // More details in "http://www.codeproject.com/Articles/15360/Implementing-IDisposable-and-the-Dispose-Pattern-P"
        protected virtual void Dispose(bool disposing)
        {
            // When disposing is false, nothing is released here.
            if (disposing)
            {
                // Dispose managed resources here...
                if (m_reader != null)
                    m_reader.Dispose();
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

    public class BelretecLeicaVectorCodec : IVectorCodec, IDisposable
    {
        #region Constructor

        public BelretecLeicaVectorCodec()
        {
        }

        #endregion Constructor

        #region IVectorCodec Members

        public string Name
        {
            get { return "BelretecLeicaVectorCodec"; }
        }

        public string FormatType
        {
            get { return "BelretecLeicaFile"; }
        }

        public IVectorImporter Importer
        {
            // Each read constructs a separate importer with its own reader, so callers should keep
            // the returned instance and dispose of it themselves.
            get { return new BelretecLeicaVectorImport(); }
        }

        public IVectorExporter Exporter 
        {
            // No exporter is provided, so callers get null and this codec supports import only.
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
