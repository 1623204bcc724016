using System.Collections.Generic;
using System.Linq;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Utils;
using Autodesk.Gis.ObjectModels.SymbolDefinition;
using Autodesk.Gis.StyleConversion;
using OSGeo.MapGuide;

namespace Autodesk.Gis.Map.TextEdit.UI
{
    internal static partial class Utils
    {
        /// <summary>
        /// Turns the block the symbol was edited in into the symbol definition: the symbol's own
        /// resource when it has one, else a new one named after the symbol.
        /// </summary>
        internal static void ConvertBlockToSymbol(SymbolInfo symbolInfo)
        {
            if (string.IsNullOrEmpty(symbolInfo.BlockName))
            {
                return;
            }
            var converter = new ManagedBlockConverter(HostApplicationServices.WorkingDatabase.UnmanagedObject);
            var blocks = new List<string>();
            if (!converter.GetBlockNames(blocks) || !blocks.Contains(symbolInfo.BlockName, System.StringComparer.CurrentCultureIgnoreCase))
            {
                return;
            }
            double width = 32d;
            double height = 32d;
            var symbol = (SimpleSymbolDefinition)converter.Convert(symbolInfo.BlockName, ref width, ref height);
            symbol.Name = symbolInfo.Name;
            symbol.Description = symbolInfo.Description ?? string.Empty;
            symbol.IsLineWeightScalable = symbolInfo.IsLineWeightScalable;
            symbol.IsTextHeightScalable = symbolInfo.IsTextHeightScalable;
            var uri = string.IsNullOrEmpty(symbolInfo.URI) ? GenerateSymbolUri(symbolInfo.Name) : symbolInfo.URI;
            var resourceService = AcMapServiceFactory.GetService(MgServiceType.ResourceService) as AcMapResourceService;
            resourceService.SetResource(new MgResourceIdentifier(uri), new MgByteReader(symbol.ToXml(), "text/xml"), null);
        }

        /// <summary>
        /// The annotation features of the MText objects of a selection: the text, where it stands,
        /// its height, rotation and style, in the properties of the annotation schema.
        /// </summary>
        internal static MgBatchPropertyCollection ConvertMTextToAnnotation(this SelectionSet selectionSet)
        {
            var rows = new MgBatchPropertyCollection();
            var database = HostApplicationServices.WorkingDatabase;
            using (var trans = database.TransactionManager.StartTransaction())
            {
                foreach (var id in selectionSet.GetObjectIds())
                {
                    var mt = trans.GetObject(id, OpenMode.ForWrite) as MText;
                    if (mt == null)
                    {
                        continue;
                    }
                    mt.UpdateMTextWithBoldOffSpecifier();
                    var row = new MgPropertyCollection();
                    var wkt = string.Format(System.Globalization.CultureInfo.InvariantCulture, "POINT ({0} {1})", mt.Location.X, mt.Location.Y);
                    row.Add(new MgGeometryProperty("Geometry", new MgByteReader(wkt, "text/plain")));
                    row.Add(new MgStringProperty("TextString", mt.Contents));
                    row.Add(new MgDoubleProperty("Height", mt.TextHeight));
                    row.Add(new MgDoubleProperty("Rotation", mt.Rotation));
                    row.Add(new MgStringProperty("TextStyle", mt.TextStyleName));
                    row.Add(new MgStringProperty("Layer", mt.Layer));
                    rows.Add(row);
                }
                trans.Commit();
            }
            return rows;
        }
    }

    /// <summary>
    /// The format codes of MText that the label and text tools set: bold and italic through the font
    /// code, and the paragraph break that separates a label's lines.
    /// </summary>
    internal static class BaseChangeAction
    {
        internal const string BoldOn = @"\f|b1;";
        internal const string BoldOff = @"\f|b0;";
        internal const string ItalicOn = @"\f|i1;";
        internal const string ItalicOff = @"\f|i0;";
        internal const string ContentSeparator = @"\P";
    }

    /// <summary>The strings of the text tools, by name.</summary>
    internal static class LocalizedStrings
    {
        internal static string GetString(string name)
        {
            return Properties.Resource.ResourceManager.GetString(name, Properties.Resource.Culture);
        }
    }
}
