/*
 * A WPF rich text box that shows RTF read from a resource embedded in the executing assembly.
 * Setting the RtfFile dependency property runs the change callback, which looks the name up as a
 * manifest resource and loads it into the control's document, replacing its content. If no
 * resource has that name, the document is left unchanged. Any exception raised while loading is
 * logged and not rethrown.
 */
using System.IO;
using System.Reflection;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;

namespace Autodesk.Aec.Content.CatalogEditor.Common.UI
{
    internal class RichTextFileBox : RichTextBox
    {
        /// <summary>
        /// Registered with a change callback, so every new value of RtfFile triggers a reload of
        /// the document.
        /// </summary>
        public static DependencyProperty RtfFileProperty =
            DependencyProperty.Register("RtfFile", typeof(string), typeof(RichTextFileBox),
            new PropertyMetadata(new PropertyChangedCallback(OnFileChanged)));

        public string RtfFile
        {
            get
            {
                return (string)GetValue(RtfFileProperty);
            }
            set
            {
                SetValue(RtfFileProperty, value);
            }
        }

        private static void OnFileChanged(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            RichTextFileBox richTextBoxInstance = d as RichTextFileBox;
            if (d == null)
            {
                return;
            }

            ReadRtfFile(richTextBoxInstance.RtfFile, richTextBoxInstance.Document);
        }

        /// <summary>
        /// read rtf from an embedded resource
        /// </summary>
        private static void ReadRtfFile(string inFilename, FlowDocument inFlowDocument)
        {
            Stream FileStream = null;
            try
            {
                Assembly executingAssembly = Assembly.GetExecutingAssembly();
                // GetManifestResourceStream returns null when no manifest resource has this name,
                // and the null check below then skips loading.
                FileStream = executingAssembly.GetManifestResourceStream(inFilename);

                if (FileStream != null)
                {
                    // The range runs from ContentStart to ContentEnd, so loading into it replaces
                    // everything already in the document instead of appending to it.
                    TextRange TextRange = new TextRange(inFlowDocument.ContentStart, inFlowDocument.ContentEnd);
                    TextRange.Load(FileStream, System.Windows.DataFormats.Rtf);
                }
            }
            catch (System.Exception exception)
            {
                EditorHelper.LogErrorTrace(exception.Message);
            }
            finally
            {
                if (FileStream != null)
                {
                    FileStream.Close();
                }
            }
        }
    }
}
