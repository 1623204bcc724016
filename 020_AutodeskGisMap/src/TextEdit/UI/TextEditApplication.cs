/*
 * Registers with AutoCAD as an extension application and filters window messages to manage a
 * single MiniLabelEditor popup. ShowLabelEditor replaces any open editor with one holding the
 * given labels and resets a shared mouse-up counter. The PreTranslateMessage hook counts
 * left-button releases outside the editor and closes it on the second, and closes it on Escape.
 */
using System.Linq;
using System.Windows.Interop;
using Autodesk.Gis.Map.Platform.Internal;

[assembly: Autodesk.AutoCAD.Runtime.ExtensionApplication(typeof(Autodesk.Gis.Map.TextEdit.UI.TextEditApplication))]
namespace Autodesk.Gis.Map.TextEdit.UI
{
    /// <summary>
    /// Implements the application load and unload with AutoCAD.
    /// </summary>
    public class TextEditApplication : Autodesk.AutoCAD.Runtime.IExtensionApplication
    {
        /// <summary>
        /// Win32 message code for left-button release and virtual-key code for Escape, compared
        /// against raw message fields.
        /// </summary>
        private const int WmLButtonUp = 0x0202;
        private const int VkEscape = 0x1B;

        private static MiniLabelEditor labelEditor = null;
        private static MapPublishHelper publishHelper = null;
        /// <summary>
        /// Left-button releases seen while the editor is open; reset whenever the editor is shown
        /// or closed.
        /// </summary>
        internal static int MouseUps = 0;

        /// <summary>
        /// Implements the AutoCAD "load" event.
        /// </summary>
        public void Initialize()
        {
            // Detaching in Terminate with a new delegate works because delegates for the same
            // static method compare equal.
            AutoCAD.ApplicationServices.Core.Application.PreTranslateMessage += new AutoCAD.ApplicationServices.PreTranslateMessageEventHandler(AcadApp_PreTranslateMessage);
            publishHelper = new MapPublishHelper();
        }

        /// <summary>
        /// Implements the AutoCAD "unload" event.
        /// </summary>
        public void Terminate()
        {
            AutoCAD.ApplicationServices.Core.Application.PreTranslateMessage -= new AutoCAD.ApplicationServices.PreTranslateMessageEventHandler(AcadApp_PreTranslateMessage);
            publishHelper = null;
        }

        /// <summary>
        /// Handles the PreTranslateMessage event of AcadApp control. This
        /// allows the command window to receive input even when it's not
        /// focused. 
        /// </summary>
        /// <param name="sender">Source of the event.</param>
        /// <param name="e">Event arguments.</param>
        private static void AcadApp_PreTranslateMessage(object sender, AutoCAD.ApplicationServices.PreTranslateMessageEventArgs e)
        {
            if (AutoCAD.ApplicationServices.Core.Application.DocumentManager.Count == 0)
                return;
            var msg = e.Message;

            // mouse event for LabelEditor
            if (msg.message == WmLButtonUp)
            {
                if (labelEditor != null)
                {
                    // Clicks inside the editor pass through and are not counted.
                    if (labelEditor.IsMouseOver)
                    {
                        e.Handled = false;
                        return;
                    }
                    if (labelEditor.IsExecutingCommand == true) return;
                    if (labelEditor.IsOpen == true)
                    {
                        // The first release after opening only counts. For example, 0 becomes 1
                        // and the editor stays open; the next release makes 2, which closes it and
                        // resets to 0.
                        MouseUps++;
                    }
                    if (MouseUps > 1)
                    {
                        labelEditor.IsOpen = false;
                        MouseUps = 0;
                    }
                }
            }

            // escape event for LabelEditor
            if (VkEscape == (int)e.Message.wParam.ToInt64())
            {
                if ((labelEditor != null) && (labelEditor.IsOpen == true))
                {
                    labelEditor.IsOpen = false;
                    MouseUps = 0;
                }
            }
        }

        internal static void ShowLabelEditor(AcMapLabelInfoCollection labels)
        {
            if (null != labelEditor)
            {
                // Only one editor exists at a time; the previous one is closed before its
                // reference is replaced.
                labelEditor.IsOpen = false;
            }
            labelEditor = new MiniLabelEditor();
            // Keeps only labels whose GetTextType() returns 0.
            labelEditor.LabelInfos = labels.Where(info => info.GetTextType() == 0).ToList();
            labelEditor.IsOpen = true;
            MouseUps = 0;
        }

    }
}
