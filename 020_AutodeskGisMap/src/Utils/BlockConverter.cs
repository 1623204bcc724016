/*
 * Converts the blocks of a drawing file into symbol definition XML, either stored as resources and
 * bundled into one layer file, or written out as separate XML files. Both Convert overloads open
 * the drawing with ManagedBlockConverter and list its block names. For each block they convert it,
 * serialize it to XML, and insert LineUsage and AreaUsage elements after PointUsage. Progress is
 * reported through BeforeConvertBlockEvent before each block. CheckCancelEvent is raised between
 * steps; its handler sets IsCanceled on one shared CheckCancelArgs, and once that is set the
 * method returns at once without raising FinishedEvent.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Autodesk.Gis.Map.Utils
{

    /// <summary>
    /// Converter for autocad block to mapguide xml symbol
    /// </summary>
    public class BlockConverter
    {
        #region Events
        /// <summary>
        /// CheckCancel Event Handler
        /// </summary>
        /// <param name="args"></param>
        public delegate void CheckCancelEventHandler(CheckCancelArgs args);

        /// <summary>
        /// Converting Block Event Handler
        /// </summary>
        /// <param name="totalBlockCount"></param>
        public delegate void ConvertBlockEventHandler(int totalBlockCount, int convertedBlockCount);

        /// <summary>
        /// Finish Event Handler
        /// </summary>
        public delegate void FinishedEventHandler();

        /// <summary>
        /// Event to convert before block.
        /// </summary>
        public event ConvertBlockEventHandler BeforeConvertBlockEvent;
        /// <summary>
        /// Event to check whether the task is canceled.
        /// </summary>
        public event CheckCancelEventHandler CheckCancelEvent;
        /// <summary>
        /// Event to do after converting.
        /// </summary>
        public event FinishedEventHandler FinishedEvent;
        #endregion

        #region Public Methods
        /// <summary>
        /// Get all block name
        /// </summary>
        /// <param name="dwg">The dwg file path</param>
        /// <returns>All block names</returns>
        public List<string> GetBlockNames(string dwg)
        {
            // The boolean result of the converter's GetBlockNames is discarded here, so callers
            // get whatever list the converter leaves and no failure signal.
            Autodesk.Gis.StyleConversion.ManagedBlockConverter converter = new Autodesk.Gis.StyleConversion.ManagedBlockConverter(dwg);
            List<string> blockNames = new List<string>();
            converter.GetBlockNames(blockNames);
            return blockNames;
        }
        #endregion

        #region Converting
        /// <summary>
        /// Convert blocks to symbol definition
        /// </summary>
        /// <param name="dwg">The dwg file path</param>
        /// <param name="layerFile">mdf, which is used to save all symbol definitions is converted </param>
        public void Convert(string dwg, string layerFile)
        {
            // One args object serves every cancel check in this call and is never reset, so once a
            // handler sets IsCanceled, the next check ends the method.
            CheckCancelArgs checkCancelArgs = new CheckCancelArgs(false);
            Autodesk.Gis.StyleConversion.ManagedBlockConverter converter = new Autodesk.Gis.StyleConversion.ManagedBlockConverter(dwg);
            List<string> blockNames = new List<string>();
            // If the converter reports failure, nothing is converted and this overload does not
            // raise FinishedEvent.
            if (converter.GetBlockNames(blockNames))
            {
                OSGeo.MapGuide.MgResourceService resService = (OSGeo.MapGuide.MgResourceService)Autodesk.Gis.Map.Platform.AcMapServiceFactory.GetService(Autodesk.Gis.Map.Platform.AcMapCoreServiceType.ResourceService); 

                List<Autodesk.Gis.ObjectModels.SymbolDefinition.SymbolDefinitionBase> symbolDefinitions = new List<Autodesk.Gis.ObjectModels.SymbolDefinition.SymbolDefinitionBase>();
                List<string> symbolDefinitionResIds = new List<string>();

                int convertedBlockCount = 0;
                foreach (string blockName in blockNames)
                {
                    // Note: don't convert and add blank block
                    if (string.IsNullOrEmpty(blockName)) continue;

                    // The count is passed before it is incremented, so the first block reports 0.
                    // The total includes blank names that are skipped above; for example, three
                    // names with one blank report (3,0) and (3,1).
                    NotifyBeforeConvertBlock(blockNames.Count, convertedBlockCount++);
                    NotifyCheckCancel(checkCancelArgs);
                    if (checkCancelArgs.IsCanceled) return; // Cancel the task

                    // Generate xml
                    double width = 32d;
                    double height = 32d;
                    // Width and height start at 32 and are passed by reference, so the converter
                    // may change them; neither is read after this call.
                    Autodesk.Gis.ObjectModels.SymbolDefinition.SymbolDefinitionBase symbolDefinition = converter.Convert(blockName, ref width, ref height);
                    NotifyCheckCancel(checkCancelArgs);
                    if (checkCancelArgs.IsCanceled) return; // Cancel the task

                    string symbolDefinitionXml = symbolDefinition.ToXml();
                    NotifyCheckCancel(checkCancelArgs);
                    if (checkCancelArgs.IsCanceled) return; // Cancel the task

                    // add Line and Area element
                    System.Xml.Linq.XDocument xmlFile = System.Xml.Linq.XDocument.Parse(symbolDefinitionXml);
                    // This needs the root to have a child matched by the unqualified name
                    // PointUsage. Both inserts go directly after PointUsage, so the second lands
                    // ahead of the first and the final order is PointUsage, AreaUsage, LineUsage.
                    xmlFile.Root.Element(@"PointUsage").AddAfterSelf(new System.Xml.Linq.XElement(@"LineUsage", new System.Xml.Linq.XElement(@"Repeat", @"4.0")));
                    xmlFile.Root.Element(@"PointUsage").AddAfterSelf(new System.Xml.Linq.XElement(@"AreaUsage", new System.Xml.Linq.XElement(@"RepeatX", @"100.0"), new System.Xml.Linq.XElement(@"RepeatY", @"100.0")));

                    // The edited document is written back to a string, which replaces the
                    // converter's XML as the content stored below.
                    using (System.IO.StringWriter stringWriter = new System.IO.StringWriter())
                    {
                        NotifyCheckCancel(checkCancelArgs);
                        if (checkCancelArgs.IsCanceled) return; // Cancel the task

                        xmlFile.Save(stringWriter, System.Xml.Linq.SaveOptions.None);
                        NotifyCheckCancel(checkCancelArgs);
                        if (checkCancelArgs.IsCanceled) return; // Cancel the task

                        symbolDefinitionXml = stringWriter.ToString();
                    }

                    NotifyCheckCancel(checkCancelArgs);
                    if (checkCancelArgs.IsCanceled) return; // Cancel the task

                    // Save single symbol definition
                    OSGeo.MapGuide.MgResourceIdentifier symbolDefinitionResId = new OSGeo.MapGuide.MgResourceIdentifier(@"Library://" + blockName + @".SymbolDefinition");
                    resService.SetResource(symbolDefinitionResId, new OSGeo.MapGuide.MgByteReader(symbolDefinitionXml, @"text/xml"), null);
                    NotifyCheckCancel(checkCancelArgs);
                    if (checkCancelArgs.IsCanceled) return; // Cancel the task

                    // The id string is kept so the layer file can reference every stored
                    // definition and so each one can be deleted afterwards.
                    symbolDefinitionResIds.Add(symbolDefinitionResId.ToString());
                }

                // Create mdf that include all symbol definition
                var mapResourceManager = Autodesk.Gis.Map.ResourceManager.MapResourceManager.GetInstance();

                NotifyCheckCancel(checkCancelArgs);
                if (checkCancelArgs.IsCanceled) return; // Cancel the task

                // The layer file is written from the collected ids while the resources still
                // exist, which is why this comes before the deletion loop.
                mapResourceManager.Save(symbolDefinitionResIds, layerFile);

                // The stored symbol definitions are removed once the layer file has been saved, so
                // they do not stay in the library.
                symbolDefinitionResIds.ForEach(delegate(string id)
                    {
                        resService.DeleteResource(new OSGeo.MapGuide.MgResourceIdentifier(id));
                    });

                // This point is reached only when every block was processed and the layer file
                // saved without a cancel.
                NotifyFinished();
            }
        }

        /// <summary>
        /// This overload writes each block's XML to a file in xmlFilePath instead of storing
        /// resources. Unlike the other overload, it does not skip blank block names.
        /// </summary>
        public void Convert(string dwg, string xmlFilePath, string xmlFileName)
        {
            CheckCancelArgs checkCancelArgs = new CheckCancelArgs(false);
            Autodesk.Gis.StyleConversion.ManagedBlockConverter converter = new Autodesk.Gis.StyleConversion.ManagedBlockConverter(dwg);
            List<string> blockNames = new List<string>();
            if (converter.GetBlockNames(blockNames))
            {
                OSGeo.MapGuide.MgResourceService resService = (OSGeo.MapGuide.MgResourceService)Autodesk.Gis.Map.Platform.AcMapServiceFactory.GetService(Autodesk.Gis.Map.Platform.AcMapCoreServiceType.ResourceService); 

                List<Autodesk.Gis.ObjectModels.SymbolDefinition.SymbolDefinitionBase> symbolDefinitions = new List<Autodesk.Gis.ObjectModels.SymbolDefinition.SymbolDefinitionBase>();
                List<string> symbolDefinitionResIds = new List<string>();
                // With exactly one block the file is named xmlFileName, otherwise it is named
                // after the block. For example, names A and B give A.xml and B.xml, while a single
                // block A with xmlFileName sym gives sym.xml.
                bool isOnlyOneBlock = blockNames.Count == 1;
                int convertedBlockCount = 0;
                foreach (string blockName in blockNames)
                {
                    NotifyBeforeConvertBlock(blockNames.Count, convertedBlockCount++);
                    NotifyCheckCancel(checkCancelArgs);
                    if (checkCancelArgs.IsCanceled) return; // Cancel the task

                    // Generate xml
                    double width = 32d;
                    double height = 32d;
                    Autodesk.Gis.ObjectModels.SymbolDefinition.SymbolDefinitionBase symbolDefinition = converter.Convert(blockName, ref width, ref height);
                    NotifyCheckCancel(checkCancelArgs);
                    if (checkCancelArgs.IsCanceled) return; // Cancel the task

                    string symbolDefinitionXml = symbolDefinition.ToXml();
                    NotifyCheckCancel(checkCancelArgs);
                    if (checkCancelArgs.IsCanceled) return; // Cancel the task

                    // add Line and Area element
                    System.Xml.Linq.XDocument xmlFile = System.Xml.Linq.XDocument.Parse(symbolDefinitionXml);
                    xmlFile.Root.Element(@"PointUsage").AddAfterSelf(new System.Xml.Linq.XElement(@"LineUsage", new System.Xml.Linq.XElement(@"Repeat", @"4.0")));
                    xmlFile.Root.Element(@"PointUsage").AddAfterSelf(new System.Xml.Linq.XElement(@"AreaUsage", new System.Xml.Linq.XElement(@"RepeatX", @"100.0"), new System.Xml.Linq.XElement(@"RepeatY", @"100.0")));

                    NotifyCheckCancel(checkCancelArgs);
                    if (checkCancelArgs.IsCanceled) return; // Cancel the task


                    // Trailing backslashes are trimmed so that exactly one separator is added; for
                    // example, C:\out\ becomes C:\out and then C:\out\A.xml.
                    string path = xmlFilePath.TrimEnd(new char[]{'\\'});
                    xmlFile.Save(path + "\\" + (isOnlyOneBlock ? xmlFileName : blockName) + ".xml");

                }
            }
            // This is outside the if, so FinishedEvent is raised even when no block names were
            // obtained, but not after a cancel, which returns earlier.
            NotifyFinished();
        }

        #endregion

        #region Notify Methods
        /// <summary>
        /// The event is raised only when a handler is attached. currentBlockIndex is the zero-based
        /// number of blocks handled before this one.
        /// </summary>
        private void NotifyBeforeConvertBlock(int totalBlockCount, int currentBlockIndex)
        {
            if (BeforeConvertBlockEvent != null)
            {
                BeforeConvertBlockEvent(totalBlockCount, currentBlockIndex);
            }
        }

        /// <summary>
        /// With no handler attached the args never change, so the conversion cannot be canceled and
        /// runs to the end.
        /// </summary>
        private void NotifyCheckCancel(CheckCancelArgs args)
        {
            if (CheckCancelEvent != null)
            {
                CheckCancelEvent(args);
            }
        }

        /// <summary>
        /// Tells listeners the run is over; both Convert overloads call this only on paths that
        /// were not canceled.
        /// </summary>
        private void NotifyFinished()
        {
            if (FinishedEvent != null)
            {
                FinishedEvent();
            }
        }
        #endregion
    }

    /// <summary>
    /// Event Args to determine whether to cancel the Task.
    /// </summary>
    public class CheckCancelArgs : EventArgs
    {
        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="isCanceled"></param>
        public CheckCancelArgs(bool isCanceled)
        {
            // Sets the starting state; both Convert overloads create it with false and leave it to
            // a CheckCancelEvent handler to set true.
            IsCanceled = isCanceled;
        }

        /// <summary>
        /// Determines whether the task is canceled
        /// </summary>
        public bool IsCanceled { get; set; }
    }

}
