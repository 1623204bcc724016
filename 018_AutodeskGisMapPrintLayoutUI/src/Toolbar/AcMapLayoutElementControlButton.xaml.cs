/*
 * Builds the drop-down button for one print layout element type on the mini toolbar, filling its
 * menu from the registered base commands for that type. Each menu item executes its command with
 * the toolbar observable as the parameter. This file also defines the scale bar insertion popup
 * and the routed commands that popups use. Inserting an element is done by sending a -MAPINSERTPLE
 * command line to the active document.
 */
using System;
using System.CodeDom.Compiler;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Markup;
using Autodesk.Gis.Map.PrintLayout.UI.Controls;
using Autodesk.Gis.UI.VisualLibrary.CustomControls;

namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
    /// <summary>
    /// Interaction logic for AcMapLayoutElementControlButton.xaml
    /// </summary>
    public partial class AcMapLayoutElementControlButton : UserControl
    {
        static AcMapLayoutElementControlButton()
        {
            // Runs once per type, before any instance exists, so the toolbar commands can route
            // global events from this control type.
            AcMapLayoutToolbarCommands.Instance.RegisterGlobalEventSource(typeof(AcMapLayoutElementControlButton));
        }
        public AcMapLayoutElementControlButton()
        {
            InitializeComponent();
        }
        /// <summary>
        /// The observable becomes the DataContext, and its UI behavior, if it supplies one, is
        /// attached before the menu is built.
        /// </summary>
        public AcMapLayoutElementControlButton(PrintLayoutElementType targetElementType, AcMapLayoutElementToolbarObservable pleObservable) : this()
        {
            if (null == pleObservable) throw new ArgumentNullException("pleObservable");
            PleObservable = pleObservable;
            LayoutElementType = targetElementType;
            DataContext = PleObservable;
            AcMapGeomObjectObservableUiBehavior behavior = pleObservable.CreateUiBehavior(typeof(AcMapLayoutElementControlButton));
            if (null != behavior)
            {
                behavior.AttachTo(this);
            }
            List<UIElement> uiElements = new List<UIElement>();
            foreach (ICommand command in AcMapLayoutToolbarCommands.Instance.GetBaseCommands(targetElementType))
            {
                List<AcMapLayoutToolbarCommandAdornerAttribute> adorners = new List<AcMapLayoutToolbarCommandAdornerAttribute>(command.GetRegisteredCommandAdorners());
                // A command is left out if any one of its adorners does not expose it as a menu
                // item. Commands with no adorners at all are kept.
                var notMenuItem = adorners.FirstOrDefault(x => { return !x.ExposeAsMenuItem; });
                if (null != notMenuItem) continue;
                MenuItem item = CreateMenuItem(command);
                AcMapLayoutToolbarCommandAdornerAttribute attr = adorners.FirstOrDefault();
                bool hasAttr = null != attr;
                if (hasAttr)
                {
                    // Each flag is set if any adorner sets it. For example, adorners with
                    // SeparatorTop and Placeholder produce a separator followed by a collapsed
                    // item tagged as a placeholder.
                    if (attr.SeparatorTop || null != adorners.FirstOrDefault(x => { return x.SeparatorTop; }))
                    {
                        uiElements.Add(new Separator());
                    }
                }
                AcMapMenuItemTag itemTag = new AcMapMenuItemTag();
                if ((hasAttr && attr.Placeholder) || null != adorners.FirstOrDefault(x => { return x.Placeholder; })) itemTag.IsPlaceHolder = true;
                if (hasAttr)
                {
                    if (attr.OwnerInit || null != adorners.FirstOrDefault(x => { return x.OwnerInit; })) itemTag.IsOwnerInit = true; 
                }
                // A tag is attached only when at least one flag is set, so ordinary items keep a
                // null Tag. Placeholder items start out collapsed.
                if (itemTag.IsSet)
                {
                    if (itemTag.IsPlaceHolder) item.Visibility = System.Windows.Visibility.Collapsed;
                    item.Tag = itemTag;
                }
                uiElements.Add(item);
                if (hasAttr && (attr.SeparatorBottom || null != adorners.FirstOrDefault(x => { return x.SeparatorBottom; })))
                {
                    uiElements.Add(new Separator());
                }
            }
            // Items are gathered first and then added to the drop-down in command order,
            // separators included.
            foreach (UIElement element in uiElements)
            {
                menuBtnDefault.Items.Add(element);
            }
        }

        public AcMapLayoutElementToolbarObservable PleObservable { get; private set; }

        public PrintLayoutElementType LayoutElementType { get; private set; }
        
        private MenuItem CreateMenuItem(ICommand command)
        {
            return new MenuItem()
            {
                Command = command,
                CommandParameter = PleObservable
            };
        }
    }
}

namespace Autodesk.Gis.Map.PrintLayout.UI.Controls
{
    public class ScaleBarPopup : PrintLayoutElementPopup
    {
        private System.Collections.ObjectModel.ObservableCollection<ViewModels.PrintLayoutElementViewModel> _PreDefineItems = new System.Collections.ObjectModel.ObservableCollection<ViewModels.PrintLayoutElementViewModel>();

        public ScaleBarPopup()
        {
            // Preview thumbnails for scale bar blocks are 64 by 32 units. The load dialog reuses
            // the same size.
            PreviewHeight = 32;
            PreviewWidth = 64;
        }

        protected override void OnOpened(EventArgs e)
        {
            string strpath = "Map - Scale Bars.dwg";
            string strFolder = System.IO.Path.Combine(FolderPath, strpath);

            // The predefined blocks are loaded from the scale bar drawing in FolderPath only when
            // the list is null or empty. This happens before the base opens the popup, so the base
            // sees the filled list. If the load returns nothing, it is tried again on the next
            // open.
            if (PreDefineList == null || PreDefineList.Count == 0)
                PreDefineList = PrintLayoutElementHelper.LoadBlocks(strFolder, PreviewWidth, PreviewHeight);

            base.OnOpened(e);
        }

        protected override void OnCustomPleLoadRequested()
        {
            LoadScaleBarDlg dlg = new LoadScaleBarDlg(PreviewWidth, PreviewHeight);
            Autodesk.AutoCAD.ApplicationServices.Application.ShowModalWindow(dlg);
        }

        protected override PrintLayoutElementType PLEType
        {
            get
            {
                return PrintLayoutElementType.ScaleBar;
            }
        }

        protected override Dictionary<Autodesk.AutoCAD.ApplicationServices.Document, System.Collections.ObjectModel.ObservableCollection<ViewModels.PrintLayoutElementViewModel>> MRUDicPerDocument
        {
            // Recently used scale bars are kept per document in a dictionary shared through
            // PrintLayoutElementHelper.
            get { return PrintLayoutElementHelper.ScalebarMRUDictionaryPerDocument; }
        }

        protected override System.Collections.ObjectModel.ObservableCollection<ViewModels.PrintLayoutElementViewModel> PreDefineList
        {
            get
            {
                return _PreDefineItems;
            }
            set
            {
                _PreDefineItems = value;
            }
        }

        public override string LoadElementsHeaderText
        {
            get
            {
                return Properties.Resources.ScaleBarCustomLoad;
            }
        }

    }
}

namespace Autodesk.Gis.Map.PrintLayout.UI.Controls
{
    using System.Windows;
    using System.Windows.Input;
    using AutoCAD.ApplicationServices;

    public static class PrintLayoutElementUICommands
    {
        public readonly static RoutedUICommand LoadPrintLayoutElementCommand = new RoutedUICommand();
        public readonly static RoutedUICommand PrintLayoutElementSelectedForInsertCommand = new RoutedUICommand();
        public readonly static RoutedUICommand CustomizeLegendStyleCommand = new RoutedUICommand();
        public readonly static RoutedUICommand ExportLegendStyleCommand = new RoutedUICommand();
        /// <summary>
        /// Returns false without side effects when nothing is selected. Otherwise it queues the
        /// insert command and marks the element as inserted.
        /// </summary>
        public static bool HandlePrintLayoutElementSelectedForInsert(ViewModels.PrintLayoutElementViewModel selectedElement, PrintLayoutElementType ple)
        {
            if (null == selectedElement) return false;
            string strFolderPath = selectedElement.DwgPath;
            string blockStyle = selectedElement.BlockName;
            RunInsertPleCommand(strFolderPath, blockStyle, ple);
            selectedElement.IsInserted = true;
            return true;
        }
        internal static void RunInsertPleCommand(string path, string name, PrintLayoutElementType ple)
        {
            // For example, a path of a.dwg, a block named Bar1 and ScaleBar produce "-MAPINSERTPLE
            // a.dwg,Bar1,ScaleBar". The trailing newline submits the line, and the three false
            // flags queue it without activating the document or echoing it.
            string cmd = string.Format("{0} {1},{2},{3}\n", "-MAPINSERTPLE", path, name, ple);
            Utils.ActiveDocument.SendStringToExecute(cmd, false, false, false);
        }
    }
}
