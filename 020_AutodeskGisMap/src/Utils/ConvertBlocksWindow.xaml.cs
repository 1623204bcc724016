/*
 * Converts the blocks of a chosen DWG file into symbol output. When a drawing is picked, its
 * blocks are counted and default output names and a default folder are derived. OK checks the file
 * again, fills the shared progress context, hooks the converter's cancel and progress events, and
 * closes the window. It then asks where to write: a .layer file for the symbol-library option, a
 * single .xml file when there is one block, or otherwise a folder. Conversion runs on the calling
 * thread while a separate STA thread shows the progress bar, which is aborted when conversion ends
 * or fails. The event hooks are then removed.
 */
namespace Autodesk.Gis.Map.Utils
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Windows;
    using System.Windows.Interop;
    using System.Windows.Threading;
    using System.IO;
    using Autodesk.AutoCAD.DatabaseServices;
    using System.Threading;

    using Autodesk.Gis.Map.Constants;
    using Autodesk.Gis.Map.Platform;
    using Autodesk.Gis.Map.TextEdit.Utils;
    using System.Windows.Input;
    using Autodesk.Gis.Map.ObjectData;
    using Autodesk.AutoCAD.ApplicationServices;
    using Autodesk.Gis.Map.TextEdit.UI;

    using OSGeo.MapGuide;


    using Microsoft.Win32;
    using System.Windows;
    using Autodesk.Gis.Map.TextEdit.Utils;

    using OSGeo.MapGuide;
    using OSGeo.FDO.Schema;
    using OSGeo.FDO.Geometry;
    using System.Windows.Threading;
    using System.Threading;

    using System.Collections.Generic;
    using Autodesk.AutoCAD.DatabaseServices;
    using BlockReference = Autodesk.AutoCAD.DatabaseServices.BlockReference;

    using Autodesk.Gis.Map.TextEdit.UI;
    using System.Windows;
    using AcAp = Autodesk.AutoCAD.ApplicationServices;


 /// <summary>
 /// Interaction logic for ConvertBlocksWindow.xaml
 /// </summary>
 public partial class ConvertBlocksWindow : Window
 {
        #region Handle all file types
        /// <summary>
        /// The resource keys double as file extensions. For example, with display text "Drawing"
        /// and extension "dwg", the filter format gives "Drawing (*.dwg)|*.dwg".
        /// </summary>
        private const string cLayer = "layer";
        private const string cXML="xml";
        private const string cDWG="dwg";
        private const string cFileFilterFormat = "{0} (*.{1})|*.{1}";
        #endregion

        #region Member Variables and Properties, Construction

        /// <summary>
        /// One context is shared by the progress window, which uses it as DataContext on its own
        /// thread, and by the converter, whose cancel check is wired to Canceled.
        /// </summary>
        private readonly IndeteminateProgressBarContext _progressBarContext = new IndeteminateProgressBarContext();

        /// <summary>
        /// Name of the only block in the selected .DWG file, or empty when the file holds several blocks.
        /// </summary>
        private string SingleBlockName { get; set; }

        /// <summary>
        /// OutputFolder, LayerFileName and XmlFileName hold defaults set when a drawing is picked,
        /// and they seed the save dialogs.
        /// </summary>
        public string OutputFolder { get; private set; }

        public string LayerFileName { get; private set; }

        public string XmlFileName { get; private set; }

        /// <summary>
        /// The complete file name and path for the input .DWG file.
        /// </summary>
        public string DrawingFileName
        {
            get
            {
                return (string)GetValue(DrawingFileNameProperty);
            }
            set
            {
                SetValue(DrawingFileNameProperty, value);
            }
        }

        /// <summary>
        /// Defaults to the empty string, so OK reports the no-drawing error until a file has been
        /// chosen.
        /// </summary>
        public static readonly DependencyProperty DrawingFileNameProperty =
                DependencyProperty.Register("DrawingFileName", typeof(string), typeof(ConvertBlocksWindow),
                new UIPropertyMetadata(string.Empty));

        public ConvertBlocksWindow()
        {
            InitializeComponent();
        }

        #endregion

        #region Auxiliary progress bar operations

        /// <summary>
        /// Called before each block. The displayed index is one-based, so 2 converted out of 5
        /// shows 3 and 5. Once the converted count reaches the total, the message is left
        /// unchanged.
        /// </summary>
        private void FillProgressBarMessage(int totalBlockCount, int convertedBlockCount)
        {            
            if (convertedBlockCount < totalBlockCount) 
            {
                _progressBarContext.SecondaryMessage = string.Format(
                    (string)this.FindResource("ProgressBar.SecondaryMessage"), 
                    1 + convertedBlockCount, totalBlockCount);

            }
        }

        /// <summary>
        /// Runs on the progress thread. Dispatcher.Run starts that thread's own message loop, so
        /// the progress window keeps redrawing while the UI thread is busy converting. The loop
        /// only ends when the thread is aborted.
        /// </summary>
        private static void ShowProgressBar(object obj)
        {
            IndeteminateProgressBarContext context = obj as IndeteminateProgressBarContext;
            if (context != null)
            {
                IndeteminateProgressBar progressBar = new IndeteminateProgressBar { DataContext = context };
                progressBar.Show();
                //No time-out can be applied to this progress bar.
                System.Windows.Threading.Dispatcher.Run();
            }
        }

        #endregion

        /// <summary>
        /// A layer file name takes precedence over an output folder. If both are empty, nothing is
        /// converted, but the progress thread is still started and aborted.
        /// </summary>
        private void Convert(BlockConverter converter, string drawingName, string layerFileName, string outputPath, string xmlFileName)
        {
            if (converter == null)
            {
                throw new ArgumentNullException("converter");
            }
            Thread progressThread = null;
            try
            {
                //build thread, which is abortable while the converting
                progressThread = new Thread(new ParameterizedThreadStart(ShowProgressBar));
                // WPF windows need a single-threaded apartment, so the apartment must be set
                // before Start.
                progressThread.SetApartmentState(ApartmentState.STA);

                // Make the thread a background thread.
                progressThread.IsBackground = true;
                // Started before conversion, so the bar is visible for the whole run.
                progressThread.Start(_progressBarContext);

                if (!string.IsNullOrEmpty(layerFileName))
                {
                    converter.Convert(drawingName, layerFileName);
                }
                else if (!string.IsNullOrEmpty(outputPath))
                {
                    converter.Convert(drawingName, outputPath, xmlFileName);
                }
                
                //converting is over, the thread will be killed.
                progressThread.Abort();
               
            }
            catch (Exception ex)
            {
                // Any failure, including the argument check above the try, ends the progress
                // window and is reported as a message box rather than rethrown.
                if (progressThread != null)
                {
                    progressThread.Abort();
                }
                MessageBox.Show(ex.Message);
            }
        }

        private void OkButton_Click(object sender, RoutedEventArgs e)
        {

            // Validate that source file exists and that it contains blocks.
            if (string.IsNullOrEmpty(this.DrawingFileName))
            {
                MessageBox.Show((string)this.FindResource("Error.NoDrawingSelected"));
                return;
            }

            BlockConverter converter = new BlockConverter();
            // Block names are read again here, so the count that picks the output mode matches the
            // file as it is when OK is clicked.
            List<string> blockNames = converter.GetBlockNames(this.DrawingFileName);
            int blockCount = blockNames.Count;
            if (blockCount == 0)
            {
                MessageBox.Show((string)this.FindResource("Error.NoBlockInSelectedDrawing"));
                return;
            }
             // The context is filled before the events are wired, so the first progress frame
             // shows the preparing message and IsContinue starts as true.
             _progressBarContext.Title = (string)this.FindResource("ProgressBar.Title");
           _progressBarContext.PrimaryMessage = (string)this.FindResource("ProgressBar.PrimaryMessage");
           _progressBarContext.SecondaryMessage = (string)this.FindResource("ProgressBar.SecondaryMessage.Prepair");
            _progressBarContext.IsContinue = true;

          
            //subscribe cancel event and show the dialog
            converter.CheckCancelEvent += _progressBarContext.Canceled;
            //add subscription for progress bar update event
            converter.BeforeConvertBlockEvent += FillProgressBarMessage;

            //close the dialog
            this.Close();
            
            //save dialog
            if (this.radioButtonSymbolLibrary.IsChecked == true)
            {
                // Symbol-library mode: a .layer file, defaulting to the drawing folder and
                // LayerFileName.
                SaveFileDialog savefileDialog = new SaveFileDialog();
                savefileDialog.AddExtension = true;
                savefileDialog.Filter = string.Format(cFileFilterFormat, this.FindResource(cLayer) as string, cLayer);
                savefileDialog.DefaultExt = cLayer;
                savefileDialog.InitialDirectory = this.OutputFolder;
                savefileDialog.FileName = this.LayerFileName;

                // ShowDialog returns a nullable bool, and conversion proceeds only on an explicit
                // true.
                Nullable<bool> result = savefileDialog.ShowDialog();

                if (result.HasValue && result.Value)
                {                    
                    Convert(converter, this.DrawingFileName, savefileDialog.FileName, null, null);          
                }
            }
            else if (blockCount == 1)
            {
                // Single-block mode writes one .xml file named after that block by default.
                SaveFileDialog savefileDialog = new SaveFileDialog();
                savefileDialog.AddExtension = true;
                savefileDialog.Filter = string.Format(cFileFilterFormat, this.FindResource(cXML) as string, cXML);
                savefileDialog.DefaultExt = cXML;
                savefileDialog.InitialDirectory = this.OutputFolder;
                savefileDialog.FileName = this.XmlFileName;

                Nullable<bool> result = savefileDialog.ShowDialog();

                if (result.HasValue && result.Value)
                {
                    FileInfo outfileInfo = new FileInfo(savefileDialog.FileName);                    
                    // Drops the last four characters to remove ".xml", so "Pin.xml" becomes "Pin".
                    // That base name and the chosen directory go to the converter.
                    this.XmlFileName = outfileInfo.Name.Substring(0, outfileInfo.Name.Length - 4);
                    Convert(converter, this.DrawingFileName, null, outfileInfo.Directory.ToString(), this.XmlFileName);
                }
            }
            else
            {                
                // With several blocks, only a folder is chosen and the xml name is passed as
                // empty.
                System.Windows.Forms.FolderBrowserDialog folderBrowserDialog = new System.Windows.Forms.FolderBrowserDialog();
                folderBrowserDialog.Description = (string)this.FindResource("SelectSymbolDirectory");
                if (!string.IsNullOrEmpty(this.OutputFolder))
                {
                    folderBrowserDialog.SelectedPath = this.OutputFolder;
                }
                if (System.Windows.Forms.DialogResult.OK == folderBrowserDialog.ShowDialog())
                {
                    Convert(converter, this.DrawingFileName, null, folderBrowserDialog.SelectedPath, string.Empty);
                }
            }
            // Conversion has finished by this point, because Convert runs synchronously. The
            // handlers are removed so the converter no longer refers to this window.
            converter.CheckCancelEvent -= _progressBarContext.Canceled;
            converter.BeforeConvertBlockEvent -= FillProgressBarMessage;
        }

        private void selectDwgButton_Click(object sender, RoutedEventArgs e)
        {
            OpenFileDialog openfileDialog = new OpenFileDialog();
            // CheckFileExists makes the dialog reject names that do not exist, so later code
            // always receives an existing path.
            openfileDialog.AddExtension = false;
            openfileDialog.CheckFileExists = true;
            openfileDialog.Filter = string.Format(cFileFilterFormat, this.FindResource(cDWG) as string, cDWG);
            openfileDialog.DefaultExt = cDWG;

            Nullable<bool> result = openfileDialog.ShowDialog();

            if (result.HasValue && result.Value)
            {
                this.DrawingFileName = openfileDialog.FileName;

                BlockConverter converter = new BlockConverter();
                List<string> blockNames = converter.GetBlockNames(this.DrawingFileName);
                int blockCount = blockNames.Count;
                // A drawing with no blocks is reported, but DrawingFileName keeps the chosen path
                // and the defaults below are left as they were.
                if (blockCount == 0)
                {
                    MessageBox.Show((string)this.FindResource("Error.NoBlockInSelectedDrawing"));
                    return;
                }

                // Records the block's name only when there is exactly one block.
                this.SingleBlockName = blockCount == 1 ? blockNames[0] : string.Empty;

                FileInfo infileInfo = new FileInfo(this.DrawingFileName);

                // Drops the last four characters to remove ".dwg", so "Site.dwg" becomes "Site".
                string drawname = infileInfo.Name.Substring(0, infileInfo.Name.Length - 4);
                // Defaults: with one block both names are that block's name. With several, the
                // layer file takes the drawing's name and the xml name is empty.
                this.LayerFileName = blockCount == 1 ? this.SingleBlockName : drawname;
                this.XmlFileName = blockCount == 1 ? this.SingleBlockName : string.Empty;
                // The drawing's folder becomes the starting location for the save and folder
                // dialogs.
                this.OutputFolder = infileInfo.Directory.ToString();             
            }
        }

        private void OnHelp(object sender, ExecutedRoutedEventArgs e)
        {

            // Opens product help at the topic id given as the second argument.
            AcAp.Application.InvokeHelp(null, "MAPCONVERTBLOCKS");
 
        }
    }
}
