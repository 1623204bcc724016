/*
 * Holds the per-document state that the data grid works from: the document, the GWS pointer
 * obtained from its database, a selection set manager, and a map from map ids to the data name
 * currently shown for each. It turns feature-source, schema, class and layer names into the right
 * kind of qualified data name and builds a data view from it. It also drives the extension and
 * calculated-property dialogs and helpers for views that sit on FDO layers, and queues the tooltip
 * setup command on the document.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using Autodesk.AutoCAD.Runtime;
using Autodesk.Gis.Map.UI.DataExtension;
using Autodesk.AutoCAD.DatabaseServices;

namespace Autodesk.Gis.Map.DataGrid.UI
{
    internal partial class DocumentStorage : IDisposable
    {
        /// <summary>
        /// Looks up the GWS for this document by passing the native pointer of the document's
        /// database to GridUtil, and starts with an empty data-name map.
        /// </summary>
        public unsafe DocumentStorage(Autodesk.AutoCAD.ApplicationServices.Document doc)
        {
            m_doc = doc;
            m_pSmGWS = GridUtil.GetGWS((AcDbDatabase*)doc.Database.UnmanagedObject.ToPointer());
            m_dictCurrentDataName = new Dictionary<int, QualifiedDataName>();
            m_rSelSetManager = new SelectionSetManager(doc);
        }

        /// <summary>
        /// Chooses the data name from the arguments that are present. With no layer name it builds
        /// a table name. With a layer name and all three other names present it builds a layer
        /// name. With only some of them present it resolves the layer name alone, so ("", "", "",
        /// "Parcels") takes the third path. Returns null when that resolution fails.
        /// </summary>
        public IDataView CreateDataView(string rsFeatureSourceName,
                                    string rsSchemaName,
                                    string rsClassTableName,
                                    string rsLayerName)
        {
            if (string.IsNullOrEmpty(rsLayerName))
            {
                return CreateDataView(new DataTableDataName(rsFeatureSourceName, rsSchemaName, rsClassTableName));
            }
            else if (!string.IsNullOrEmpty(rsFeatureSourceName) &&
                    !string.IsNullOrEmpty(rsSchemaName) &&
                    !string.IsNullOrEmpty(rsClassTableName))
            {
                return CreateDataView(new LayerDataName(rsFeatureSourceName, rsSchemaName, rsClassTableName, rsLayerName));
            }
            else
            {
                QualifiedDataName qDataName = CreateFullyQualifiedLayerName(rsLayerName);
                if(null != qDataName)
                    return CreateDataView(qDataName);
            }
            return null;
        }

        public IDataView CreateSurveyDataView(string rsFeatureSourceName,
                                    string rsProjectName,
                                    string rsSurveyName,
                                    string rsPointGroupName,
                                    [MarshalAs(UnmanagedType.U1)] bool bShowUnclassified
                                    )
        {
            // Builds a survey-points name from the project, survey and point group, and then
            // builds the view the same way as for any other data name.
            QualifiedDataName qDataName = new SurveyPointsDataName(rsFeatureSourceName, rsProjectName, rsSurveyName, rsPointGroupName, bShowUnclassified);
            if(null != qDataName)
                return CreateDataView(qDataName);
            return null;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public unsafe bool PromptManageExtension(IDataView dataView)
        {
            // Only FDO layer views with a non-empty extension name open the dialog. Every other
            // view falls straight through.
            if (dataView.DataName.DataNameType == QualifiedDataName.Type.FDOLayer)
            {
                LayerDataName layerDataName = (LayerDataName)dataView.DataName;
                string extensionName = dataView.ExtensionName;
                if (extensionName.Length > 0)
                {
                    // The using block disposes the modal dialog as soon as it closes.
                    using (Autodesk.Gis.Map.UI.DataExtension.ManageExtendedProperties rUi
                                = new Autodesk.Gis.Map.UI.DataExtension.ManageExtendedProperties(layerDataName.FeatureSource, extensionName))
                    {
                        rUi.ShowDialog();
                    }

                    // Poke the garabage collector.
                    GC.Collect();

                    // Reset focus to the MDI parent.
                    Module1.SetFocus(Module1.adsw_acadDocWnd());
                }
            }
            // Always returns false, whatever happened in the dialog.
            return false;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public bool PromptDeleteExtension(IDataView dataView)
        {
            if (dataView.DataName.DataNameType == QualifiedDataName.Type.FDOLayer)
            {
                LayerDataName layerDataName = (LayerDataName)dataView.DataName;
                string extensionName = dataView.ExtensionName;
                
                // Prompt the feature source.
                if (extensionName.Length > 0 &&
                    Autodesk.Gis.Map.UI.DataExtension.ConfirmUi.DeleteExtension(layerDataName.FeatureSource, extensionName))
                {
                    // Delete the extension.
                    Autodesk.Gis.Map.UI.DataExtension.DataExtensionApi.DeleteExtension(layerDataName.FeatureSource, extensionName);
                }
            }
            return false;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public bool PromptEditCalculation(IDataView oDataView, string propName)
        {
            if (oDataView.DataName.DataNameType == QualifiedDataName.Type.FDOLayer)
            {
                LayerDataName layerDataName = (LayerDataName)oDataView.DataName;
                string extensionName = oDataView.ExtensionName;
                
                if (extensionName.Length > 0)
                {
                    // Returns the helper's result as it stands. A view that is not an FDO layer
                    // view, or that has no extension, gets false.
                    return AcMapCalculationHelper.EditCalculatedProperty(layerDataName.FeatureSource, extensionName, propName);
                }
            }

            return false;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public bool PromptDeleteCalculation(IDataView oDataView, string propName)
        {
            if (oDataView.DataName.DataNameType == QualifiedDataName.Type.FDOLayer)
            {
                LayerDataName layerDataName = (LayerDataName)oDataView.DataName;
                string extensionName = oDataView.ExtensionName;

                if (extensionName.Length > 0)
                {
                    return AcMapCalculationHelper.RemoveCalculatedProperty(layerDataName.FeatureSource, extensionName, propName);
                }
            }

            return false;
        }

        /// <summary>
        /// Needs both a non-empty extension name and an FDO layer view before it asks the
        /// calculation helper. Otherwise it answers false.
        /// </summary>
        [return: MarshalAs(UnmanagedType.U1)]
        public bool IsCalculatedProperty(IDataView oDataView, string propName)
        {
            bool isCalcProp = false;
            QualifiedDataName dataName = oDataView.DataName;
            string extensionName = oDataView.ExtensionName;

            if (extensionName.Length > 0 && dataName.DataNameType == QualifiedDataName.Type.FDOLayer)
            {
                isCalcProp = AcMapCalculationHelper.IsCalculatedProperty(dataName.FeatureSource, extensionName, propName);
            }

            return isCalcProp;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public bool HasExtensionWithJoin(IDataView view) 
        {
            bool hasJoin = false;
            QualifiedDataName dataName = view.DataName;
            string extensionName = view.ExtensionName;

            // Uses the same gate as IsCalculatedProperty. A view without an extension never
            // reports a join.
            if (extensionName.Length > 0 && dataName.DataNameType == QualifiedDataName.Type.FDOLayer)
            {
                hasJoin = AcMapCalculationHelper.IsExtensionWithJoin(dataName.FeatureSource, extensionName);
            }

            return hasJoin;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        public bool HasExtensionWithCalculation(IDataView view) 
        {
            bool hasCalc = false;
            QualifiedDataName dataName = view.DataName;
            string extensionName = view.ExtensionName;

            if (extensionName.Length > 0 && dataName.DataNameType == QualifiedDataName.Type.FDOLayer)
            {
                hasCalc = AcMapCalculationHelper.IsExtensionWithCalculation(dataName.FeatureSource, extensionName);
            }

            return hasCalc;
        }

        /// <summary>
        /// Quotes the view's visible name into a MAPSETUPTOOLTIPS expression and queues it on the
        /// document's command line.
        /// </summary>
        [return: MarshalAs(UnmanagedType.U1)]
        public bool PromptSetupTooltips(IDataView view)
        {
            if (null == view)
                return false;
            string name = view.VisibleName ?? string.Empty;
            // Backslashes are doubled before quotes are escaped, because doing it the other way
            // round would double the backslashes added for the quotes. For example, a"b\c becomes
            // a\"b\\c inside the quoted argument.
            name = name.Replace("\\", "\\\\").Replace("\"", "\\\"");
            string str = String.Format("(MAPSETUPTOOLTIPS \"{0}\")\n",
                name);
            // The string is only queued here, so true means the command was submitted, not that it
            // has finished.
            m_doc.SendStringToExecute(str, true, false, false);
            return true;
        }

        public unsafe IGWS* Gws() { return m_pSmGWS; }

        // Get kooked data name. Return null if can't get it..
        public QualifiedDataName GetCurrentDataNameByMapId(int mapId)
        {
            // TryGetValue leaves qName null when the map id has no entry, so callers get null for
            // an unknown id.
            QualifiedDataName qName = null;
            m_dictCurrentDataName.TryGetValue(mapId, out qName);
            return qName;
        }

        public SelectionSetManager SelSetManager { get { return m_rSelSetManager; } }
        public Autodesk.AutoCAD.ApplicationServices.Document Document { get { return m_doc; } }

        public void Dispose()
        {
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }

        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions]
        protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
        {
            // managed objects to dispose
            if (disposing)
            {
                ReleaseManagedResources();
            }
            // unmanaged objects and destroy
            else
            {
                ReleaseUnmanagedResources();
            }
        }

        private Autodesk.AutoCAD.ApplicationServices.Document m_doc;
        private unsafe IGWS* m_pSmGWS;

        private SelectionSetManager m_rSelSetManager;

        /// <summary>
        /// Keyed by map id, with at most one current data name for each id.
        /// </summary>
        private readonly Dictionary<int, QualifiedDataName> m_dictCurrentDataName;
    }
}
