/*
 * Describes the LandXML survey file format, holding separate import and export processors that
 * callers assign after construction. It summarizes a file for display and reports which measure
 * settings it supports. GetInfoFile yields null for a missing file, a failed read or an empty
 * result, and otherwise wraps the parsed info for display.
 */
using System;
using System.IO;
using Autodesk.Gis.Map.Survey.ImportExport;
using Autodesk.Gis.Map.Survey.ImportExport.Commands;
using Autodesk.Gis.Map.Survey.ImportExport.CommonUI;
using Autodesk.Gis.Map.Survey.ImportExport.Data;
using Autodesk.Gis.Map.Survey.ImportExport.Data.LandXML;
using Autodesk.Gis.Map.Survey.ImportExport.Utils;
using Autodesk.Gis.Map.Survey.ImportExport.Windows;
using Autodesk.Gis.Map.Utilities;
using Autodesk.Gis.Map.Survey.ImportExport.LandXml;

namespace Autodesk.Gis.Map.Survey.ImportExport.LandXml
{
    class SvIoFormatLandXml : SvIoFormat
    {
        /// <summary>
        /// Both processors stay null until set through the properties, since the constructor sets
        /// neither.
        /// </summary>
        ILandXmlIeProcessor importProcessor;
        ILandXmlIeProcessor exportProcessor;

        public SvIoFormatLandXml(string name, SvIoOperationType type)
            : base(name, type)
        {
        }

        public ILandXmlIeProcessor ImportProcessor
        {
            get
            {
                return importProcessor;
            }
            set
            {
                importProcessor = value;
            }
        }

        public ILandXmlIeProcessor ExportProcessor
        {
            get
            {
                return exportProcessor;
            }
            set
            {
                exportProcessor = value;
            }
        }

        #region Public methods - overrided
        public override object GetInfoFile(string fileName)
        {
            LandXMLInfo landXMLInfo = null;
            if (!File.Exists(fileName))
            {
                return null;
            }
            // Any exception from reading is swallowed, so an unreadable file also yields null
            // rather than throwing to the caller.
            try
            {
                landXMLInfo = SvLandXmlIo.GetLandXMLInfo(fileName);
            }
            catch (Exception)
            {
            }
            if (landXMLInfo == null)
            {
                return null;
            }
            return new LandXmlInfoDisplay(landXMLInfo);
        }

        public override SvMeasureType SupportedMeasures
        {
            get
            {
                // The flags are combined with OR, so a check for either Units or CoordinateSystem
                // finds it set.
                return (SvMeasureType.Units | SvMeasureType.CoordinateSystem);
            }
        }

        #endregion // Public methods - overrided
    }
}
