/*
 * Bundles one symbol's resource id, name, description, line-weight and text-height scaling flags,
 * and source block name into a mutable value type. Because it is a struct, assignment copies every
 * field, so changing or resetting a copy leaves the original untouched. A default-constructed
 * instance has both flags false, while Reset sets them to true.
 */
namespace Autodesk.Gis.Map.Utils
{
    using System.Windows;
    using System.Drawing.Imaging;
    using System.Windows.Interop;

    using MgColor = OSGeo.MapGuide.MgColor;
    using System.ComponentModel;
    using OSGeo.MapGuide;
    using OSGeo.FDO.Commands.DataStore;
    using OSGeo.FDO.Common;
    using OSGeo.FDO.Commands;
    using OSGeo.FDO.Connections;
    using OSGeo.FDO.Commands.Feature;
    using OSGeo.FDO.Commands.Schema;
    using Autodesk.AutoCAD.DatabaseServices;
    using Autodesk.AutoCAD.Runtime;
    using Autodesk.Gis.Map.Constants;
    using Autodesk.Gis.Map.Platform;
    using Autodesk.Gis.Map.UI;
    using Autodesk.AutoCAD.ApplicationServices;
    using Autodesk.Gis.Map.ObjectData;

    /// <summary>
    /// Store symbol name,uri,description, etc.
    /// </summary>
    internal struct SymbolInfo
    {
        /// <summary>
        /// Each field is a plain backing store for its property, with no validation or change
        /// notification.
        /// </summary>
        private string _uri;
        private string _name;
        private string _description;
        private bool _isLineWeightScalable;
        private bool _isTextHeightScalable;
        private string _blockName;

        public string URI
        {
            get
            {
                return _uri;
            }
            set
            {
                _uri = value;
            }
        }

        public string Name
        {
            get
            {
                return _name;
            }
            set
            {
                _name = value;
            }
        }

        public string Description
        {
            get
            {
                return _description;
            }
            set
            {
                _description = value;
            }
        }

        public bool IsLineWeightScalable
        {
            get
            {
                return _isLineWeightScalable;
            }
            set
            {
                _isLineWeightScalable = value;
            }
        }

        public bool IsTextHeightScalable
        {
            get
            {
                return _isTextHeightScalable;
            }
            set
            {
                _isTextHeightScalable = value;
            }
        }

        public string BlockName
        {
            get
            {
                return _blockName;
            }
            set
            {
                _blockName = value;
            }
        }

        /// <summary>
        /// Clears the three strings to null and sets both scaling flags to true. These are the flag
        /// values the symbol editor's OK handler assigns when a new name is entered. Calling it on
        /// a copy held in a collection or returned from a property changes only that copy.
        /// </summary>
        public void Reset()
        {
            this.URI = null;
            this.Name = null;
            this.Description = null;
            this.IsLineWeightScalable = true;
            this.IsTextHeightScalable = true;
            this.BlockName = null;
        }
    }
}
