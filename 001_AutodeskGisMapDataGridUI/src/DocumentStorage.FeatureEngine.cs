using System;

namespace Autodesk.Gis.Map.DataGrid.UI
{
    internal partial class DocumentStorage
    {
        /// <summary>
        /// The view of the named data. The views read their rows through the native feature engine
        /// (GWS), which is not part of this program, so there is none to make.
        /// </summary>
        public IDataView CreateDataView(QualifiedDataName dataName)
        {
            throw new NotSupportedException("The map's native feature engine is not available.");
        }

        /// <summary>
        /// The full name of the data behind a drawing layer, looked up in the document's native
        /// feature engine; null when the layer can't be resolved, which is always the case here,
        /// where that engine is missing.
        /// </summary>
        public QualifiedDataName CreateFullyQualifiedLayerName(string layerName)
        {
            return null;
        }

        private void ReleaseManagedResources()
        {
            m_dictCurrentDataName.Clear();
            m_rSelSetManager = null;
        }

        private unsafe void ReleaseUnmanagedResources()
        {
            m_pSmGWS = null;
        }
    }
}
