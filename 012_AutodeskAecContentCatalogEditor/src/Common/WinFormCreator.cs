/*
 * Builds a window's menus and toolbars from an XML definition file and hosts one swappable view
 * below them. CreateToolBarTray first gathers every MenuAndToolBar/Command/CommandItems node into
 * a name-keyed table. Each Menu and ToolBar node then looks up its caption, tooltip and icon
 * there, and gets its command from the supplied IWinFormCommand. CreateMainWin puts the tray and
 * the view grid into the owner window, and the public methods later find, show, hide or swap those
 * controls.
 */
using System;
using System.IO;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Media;
using System.Windows.Input;
using System.Windows.Controls.Primitives;
using System.Collections.Generic;
using System.Xml;
using Autodesk.Aec.Content.CatalogEditor.ViewModel;

namespace Autodesk.Aec.Content.CatalogEditor.Common
{
    /// <summary>
    /// All building happens in the constructor. The public methods only read or change the controls
    /// it created.
    /// </summary>
    public class WinFormCreator
    {
        /// <summary>
        /// Holds one resolved CommandItems node. Caption and ToolTip hold the looked-up resource
        /// strings, not the keys, and Class falls back to INTERNAL_RESOURCES when the node names
        /// none.
        /// </summary>
        class CmdDefinition
        {
            public CmdDefinition()
            {
                // An item stays plain unless its C_Type attribute is exactly "CheckBox".
                IsCheckBox = false;
            }

            public string Name { get; set; }

            public string Icon { get; set; }

            public bool IsCheckBox { get; set; }

            public string ToolTip { get; set; }

            public string Caption { get; set; }

            public string Assembly { get; set; }

            public string Class { get; set;}
        }

        /// <summary>
        /// Row 1 container for the view passed to SetMainview. It is created with the instance, so
        /// it exists even when the tray cannot be built.
        /// </summary>
        private Grid _customerView = new Grid();
        private TextBlock _statusMsg = new TextBlock();

        private IWinFormCommand _command;
        private Window _ownerWindow;
        /// <summary>
        /// Null when the definition file has no command items or fails to parse. The lookup methods
        /// hand it to EditorHelper.GetChildObject as it is.
        /// </summary>
        private ToolBarTray _toolBarTray;
        /// <summary>
        /// Data context of every checkable menu item. Its IsDialogShownAgain property carries the
        /// check state.
        /// </summary>
        private AppConfigDataValidationViewModel _dataValidationViewModel;

        // Constants.....

        // For Defintion File NODEs
        private const string NODE_MENUANDTOOLBAR    = "MenuAndToolBar";
        /// <summary>
        /// These element names form the paths MenuAndToolBar/Command/CommandItems,
        /// MenuAndToolBar/Menu and MenuAndToolBar/ToolBar. Button and Separator are read under a
        /// ToolBar, and MenuItem and Separator under menu items.
        /// </summary>
        private const string NODE_COMMAND           = "Command";
        private const string NODE_COMMANDITEMS      = "CommandItems";
        private const string NODE_MENU              = "Menu";
        private const string NODE_MENUITEM          = "MenuItem";
        private const string NODE_TOOLBAR           = "ToolBar";
        private const string NODE_BUTTON            = "Button";
        private const string NODE_SEPARATOR         = "Separator";

        // for Defintion File ATTR
        private const string ATTR_NAME              = "Name";
        /// <summary>
        /// XML attribute names are matched case-sensitively. Height and Width are read only for
        /// toolbar buttons.
        /// </summary>
        private const string ATTR_TOOLTIP           = "ToolTip";
        private const string ATTR_ICON              = "Icon";
        private const string ATTR_C_TYPE            = "C_Type";
        private const string ATTR_CAPTION           = "Caption";
        private const string ATTR_ASSEMBLY          = "Assembly";
        private const string ATTR_CLASS             = "Class";
        private const string ATTR_COMMANDNAME       = "CommandName";
        private const string ATTR_HEADER            = "Header";
        private const string ATTR_INPUTGESTURETEXT  = "InputGestureText";
        private const string ATTR_HEIGHT            = "Height";
        private const string ATTR_WIDTH             = "Width";

        // Subfix and Basefix of Menu and Toolbar 
        private const string PRE_MENU_NAME          = "menu_";
        /// <summary>
        /// Menu item names get menu_ and toolbar button names get tool_ in front of the command
        /// name, so one command can appear in both. GetMenuItem adds the same prefix when it
        /// searches.
        /// </summary>
        private const string PRE_TOOL_NAME          = "tool_";

        /// <summary>
        /// Resource class used for a command node that has no Class attribute.
        /// </summary>
        private const string INTERNAL_RESOURCES     = "Autodesk.Aec.Content.CatalogEditor.Properties.Resources";

        /// <summary>
        /// The fields are stored before CreateMainWin runs, because parsing uses _command and
        /// _ownerWindow. Once the constructor returns, the owner window's Content has been
        /// replaced.
        /// </summary>
        public WinFormCreator(Window ownerWindow, IWinFormCommand command, string winDefFile,AppConfigDataValidationViewModel dataValidationViewModel)
        {
            _dataValidationViewModel = dataValidationViewModel;
            _command = command;
            _ownerWindow = ownerWindow;
            CreateMainWin(winDefFile);
        }

        /// <summary>
        /// Replaces any hosted view. Passing null just leaves row 1 empty.
        /// </summary>
        public void SetMainview(UserControl mainview)
        {
            _customerView.Children.Clear();

            if (mainview != null)
            {
                _customerView.Children.Add(mainview);
            }
        }

        /// <summary>
        /// Each Menu node is wrapped in a ToolBar named after that node, so hiding a menu bar means
        /// collapsing that ToolBar.
        /// </summary>
        public void SetMenuBarVisibled(bool isVisible, string menuBarName = "MainMenuBar")
        {
            // Menu and ToolBar is the same.
            SetToolBarVisibled(isVisible,menuBarName);
        }

        public void SetToolBarVisibled(bool isVisible, string toolBarName = "MainToolBar")
        {
            // Collapsed, not Hidden, so the bar gives up its space in the tray. A name that finds
            // no bar changes nothing.
            ToolBar menuBarObj = EditorHelper.GetChildObject<ToolBar>(_toolBarTray, toolBarName);
            if (menuBarObj != null)
            {
                if (isVisible)
                {
                    menuBarObj.Visibility = Visibility.Visible;
                }
                else
                {
                    menuBarObj.Visibility = Visibility.Collapsed;
                }
            }
        }

        /// <summary>
        /// Searches only the second level, the items directly under each top-level item of the
        /// bar's Menu. For menuItemName "Save" it matches an item named menu_Save. Top-level items
        /// and deeper submenu items are never returned, and null comes back when nothing matches.
        /// </summary>
        public MenuItem GetMenuItem(string menuItemName, string menuBarName = "MainMenuBar")
        {
            // Menu and ToolBar is the same.
            ToolBar menuBarObj = EditorHelper.GetChildObject<ToolBar>(_toolBarTray, menuBarName);
            if (menuBarObj != null && menuBarObj.Items.Count > 0)
            {
                // CreateToolBarTray adds the Menu as the only item of its bar, which is why index
                // 0 is read.
                Menu mainMenu = menuBarObj.Items[0] as Menu;
                if (mainMenu != null)
                {
                    for (int i=0; i < mainMenu.Items.Count;i++)
                    {
                        MenuItem secondMenu = mainMenu.Items[i] as MenuItem;
                        if (secondMenu != null)
                        {
                            for (int j = 0; j < secondMenu.Items.Count; j++)
                            {
                                MenuItem menuItem = secondMenu.Items[j] as MenuItem;
                                if (menuItem != null && string.Equals(menuItem.Name, PRE_MENU_NAME + menuItemName))
                                {
                                    return menuItem;
                                }
                            }
                        }
                    }
                }
            }        
            return null;
        }

        #region Private Methods
        /// <summary>
        /// Row 0 is sized to the tray, row 1 keeps the default star height and fills what is left,
        /// and row 2 is a fixed 1-pixel strip.
        /// </summary>
        private void CreateMainWin(string winDefFile)
        {
            //
            // Gird
            //       Row 0: ToolBarTray
            //       Row 1: Program View
            //       Row 2: 1 pixel bottom row
            //

            // Row Definition Auto
            RowDefinition rowAuto = new RowDefinition();
            rowAuto.Height = GridLength.Auto;

            // Row Definition 
            RowDefinition rowPV = new RowDefinition();

            // Row Definition Bottom
            RowDefinition rowBottom = new RowDefinition();
            rowBottom.Height = new GridLength(1);

            // Set Grid RowDefinition
            Grid rootGrid = new Grid();
            rootGrid.RowDefinitions.Add(rowAuto);
            rootGrid.RowDefinitions.Add(rowPV);
            rootGrid.RowDefinitions.Add(rowBottom);

            // Create Border
            Border border = new Border();
            border.BorderBrush = Brushes.Silver;
            border.BorderThickness = new Thickness(1);

            //  ToolBarTray
            _toolBarTray = CreateToolBarTray(winDefFile);
            // With a null tray no border is added and the auto row collapses to nothing, leaving
            // only the view.
            if (_toolBarTray != null)
            {
                _toolBarTray.Background = Brushes.DarkGray;
                // The tray sits inside the border, so this row setting has no effect on layout.
                // The border itself has no row set and lands in the default row 0.
                _toolBarTray.SetValue(Grid.RowProperty, 0);
                _toolBarTray.VerticalAlignment = VerticalAlignment.Top;
                _toolBarTray.Visibility = Visibility.Visible;
                border.Child = _toolBarTray;
                rootGrid.Children.Add(border);
            }

            // Program View
            _customerView.SetValue(Grid.RowProperty, 1);
            _customerView.Visibility = Visibility.Visible;
            rootGrid.Children.Add(_customerView);

            // Set Window Content
            _ownerWindow.Content = rootGrid;
        }

        /// <summary>
        /// Any exception while loading or parsing is logged and yields null, so the window shows no
        /// bars. Causes include a missing required attribute, a CommandName not found in the
        /// command table, or a gesture the enums cannot parse.
        /// </summary>
        private ToolBarTray CreateToolBarTray(string winDefFile)
        {
            try
            {
                XmlDocument docMenuAndToolBar = new XmlDocument();
                docMenuAndToolBar.Load(winDefFile);

                // Without at least one command item, nothing else is read and no tray is built.
                XmlNodeList nodeCmds = docMenuAndToolBar.SelectNodes(NODE_MENUANDTOOLBAR + "/" + NODE_COMMAND + "/" + NODE_COMMANDITEMS);
                if (nodeCmds.Count == 0) 
                {
                    return null;
                }

                ToolBarTray toolBarTray = new ToolBarTray();
                // Locked so the user cannot drag bars to other positions.
                toolBarTray.IsLocked = true;

                // Cmd Nodes
                Dictionary<string, CmdDefinition> cmdLocalizeDic = new Dictionary<string, CmdDefinition>();
                foreach (XmlNode cmdNode in nodeCmds)
                {
                    CmdDefinition cmdDef = new CmdDefinition();

                    // Name is required on every command item. Items with an empty name are
                    // skipped, and a repeated name makes Add throw, which ends the whole build.
                    cmdDef.Name = cmdNode.Attributes[ATTR_NAME].Value;

                    // Default Attribute
                    if (!string.IsNullOrEmpty(cmdDef.Name))
                    {
                        if (cmdNode.Attributes[ATTR_ICON] != null)
                        {
                            cmdDef.Icon = cmdNode.Attributes[ATTR_ICON].Value;
                        }

                        if (cmdNode.Attributes[ATTR_C_TYPE] != null)
                        {
                            // Ordinal comparison, so "checkbox" in any other case leaves the item
                            // plain.
                            cmdDef.IsCheckBox = string.Equals(cmdNode.Attributes[ATTR_C_TYPE].Value, "CheckBox",StringComparison.Ordinal);
                        }

                        // Reource Assembly
                        if (cmdNode.Attributes[ATTR_ASSEMBLY] != null)
                        {
                            cmdDef.Assembly = cmdNode.Attributes[ATTR_ASSEMBLY].Value;
                        }

                        // Reource Class
                        if (cmdNode.Attributes[ATTR_CLASS] != null)
                        {
                            cmdDef.Class = cmdNode.Attributes[ATTR_CLASS].Value;
                        }
                        else
                        {
                            cmdDef.Class = INTERNAL_RESOURCES;
                        }

                        // Reource String
                        if (cmdNode.Attributes[ATTR_CAPTION] != null)
                        {
                            // Caption and ToolTip are resource keys, looked up against Assembly
                            // and Class while parsing, so the table stores the finished strings.
                            cmdDef.Caption = EditorHelper.GetStringFromAssembly(cmdDef.Assembly, cmdDef.Class, cmdNode.Attributes[ATTR_CAPTION].Value);
                        }

                        if (cmdNode.Attributes[ATTR_TOOLTIP] != null)
                        {
                            cmdDef.ToolTip = EditorHelper.GetStringFromAssembly(cmdDef.Assembly, cmdDef.Class,cmdNode.Attributes[ATTR_TOOLTIP].Value);
                        }

                        // Save Command Item Definition
                        cmdLocalizeDic.Add(cmdDef.Name, cmdDef);
                    }
                }

                // Menu Nodes
                XmlNodeList nodeMenus = docMenuAndToolBar.SelectNodes(NODE_MENUANDTOOLBAR + "/" + NODE_MENU );
                foreach (XmlNode nodeMenu in nodeMenus)
                {
                    string menuName = nodeMenu.Attributes[ATTR_NAME].Value;

                    // Every child of a Menu node becomes a top-level item, whatever its element
                    // name.
                    XmlNodeList childNodeMenus = nodeMenu.ChildNodes;

                    if (childNodeMenus.Count == 0) 
                    {
                        continue;
                    }
                    ToolBar menuBar = new ToolBar();
                    menuBar.Name = menuName;
                    // Band 0 keeps menu bars on the first line of the tray, above the toolbars in
                    // band 1.
                    menuBar.Band = 0;
                    menuBar.Visibility = Visibility.Visible;
                    menuBar.Background = Brushes.LightGray;

                    Menu mainMenu = new Menu();
                    menuBar.Items.Add(mainMenu);

                    foreach (XmlNode childMenuItem in childNodeMenus)
                    {
                        MenuItem mainMenuItem = new MenuItem();
                        mainMenuItem.Visibility = Visibility.Visible;

                        string cmdName = null;
                        if (childMenuItem.Attributes[ATTR_COMMANDNAME] != null)
                        {
                            cmdName = childMenuItem.Attributes[ATTR_COMMANDNAME].Value;
                            mainMenuItem.ToolTip = cmdLocalizeDic[cmdName].ToolTip;

                            // A null command leaves the item with no Command, so it serves only as
                            // a header for its children.
                            ICommand command = _command.GetCommand(cmdName);
                            if (command != null)
                            {
                                mainMenuItem.Command = command;
                            }
                            
                        }
                        // Tag keeps the bare command name, while Name carries the menu_ prefix
                        // that GetMenuItem searches for.
                        mainMenuItem.Name = PRE_MENU_NAME + cmdName;
                        mainMenuItem.Tag = cmdName;
                        mainMenuItem.Header = cmdLocalizeDic[cmdName].Caption;

                        // Top-level items only show the gesture text. Unlike nested items, they
                        // register no key binding.
                        if (childMenuItem.Attributes[ATTR_INPUTGESTURETEXT] != null)
                        {
                            mainMenuItem.InputGestureText = childMenuItem.Attributes[ATTR_INPUTGESTURETEXT].Value;
                        }

                        mainMenu.Items.Add(mainMenuItem);

                        // Nested MenuItem and Separator children are added recursively under this
                        // item.
                        AddChildMenuItems(mainMenuItem, childMenuItem, cmdLocalizeDic);
                    }

                    toolBarTray.ToolBars.Add(menuBar);
                }

                // ToolBar Nodes
                XmlNodeList nodeToolBar = docMenuAndToolBar.SelectNodes(NODE_MENUANDTOOLBAR + "/" + NODE_TOOLBAR );
                foreach (XmlNode toolBarNode in nodeToolBar)
                {
                    string toolBarName = toolBarNode.Attributes[ATTR_NAME].Value;

                    ToolBar toolBar = new ToolBar();
                    toolBar.Name = toolBarName;
                    // Band 1 puts toolbars on the line after the menu bars.
                    toolBar.Band = 1;
                    toolBar.Background = Brushes.LightGray;
                    toolBar.BorderBrush = Brushes.Silver;
                    toolBar.Visibility = Visibility.Visible;

                    XmlNodeList childToolNodes = toolBarNode.ChildNodes;
                    // Only Button and Separator children are used; any other element is passed
                    // over.
                    foreach (XmlNode cNode in childToolNodes)
                    {
                        if (string.Equals(cNode.Name, NODE_BUTTON))
                        {
                            string cmdName = cNode.Attributes[ATTR_COMMANDNAME].Value;
                            // Every Button needs CommandName, Height and Width attributes. The
                            // size values are parsed only when the command has an icon.
                            string height = cNode.Attributes[ATTR_HEIGHT].Value;
                            string width = cNode.Attributes[ATTR_WIDTH].Value;

                            Button btnToolItem = new Button();
                            btnToolItem.Tag = cmdName;
                            btnToolItem.Name = PRE_TOOL_NAME + cmdName;
                            btnToolItem.Command = _command.GetCommand(cmdName);
                            btnToolItem.ToolTip = cmdLocalizeDic[cmdName].ToolTip;
                            btnToolItem.Visibility = Visibility.Visible;
                            // Lets the tooltip appear even when the command has disabled the
                            // button.
                            ToolTipService.SetShowOnDisabled(btnToolItem, true);

                            string iconSource = cmdLocalizeDic[cmdName].Icon;
                            // A command without an icon gives a button with no content.
                            if (iconSource != null)
                            {
                                Image imgBtn = new Image();
                                try
                                {
                                    // A value such as "24" sets the size. Text that fails to parse
                                    // is logged, and both sides fall back to 18.
                                    imgBtn.Width = Double.Parse(width);
                                    imgBtn.Height = Double.Parse(height);
                                }
                                catch (Exception ex)
                                {
                                    EditorHelper.LogErrorTrace(ex.Message);
                                    imgBtn.Width = 18;
                                    imgBtn.Height = 18;
                                }

                                System.Windows.Media.Imaging.BitmapImage bitmapImage = new System.Windows.Media.Imaging.BitmapImage();
                                bitmapImage.BeginInit();
                                // RelativeOrAbsolute accepts either a full URI or a relative path,
                                // as written in the Icon attribute.
                                bitmapImage.UriSource = new Uri(iconSource,UriKind.RelativeOrAbsolute);
                                bitmapImage.EndInit();
                                imgBtn.Source = bitmapImage;

                                // Invalid effect for image
                                Trigger trigger = new Trigger { Property = UIElement.IsEnabledProperty, Value = false };
                                trigger.Setters.Add(new Setter(UIElement.OpacityProperty, 0.5));
                                Style style = new Style(typeof(Button));
                                style.Triggers.Add(trigger);
                                style.Seal();
                                btnToolItem.Style = style;
                                btnToolItem.Content = imgBtn;
                            }
                            toolBar.Items.Add(btnToolItem);
                        }

                        if (string.Equals(cNode.Name, NODE_SEPARATOR))
                        {
                            Separator sp = new Separator();
                            sp.Background = Brushes.Gray;
                            toolBar.Items.Add(sp);
                        }
                    }

                    toolBarTray.ToolBars.Add(toolBar);
                }

                return toolBarTray;
            }
            catch (Exception ex)
            {
                EditorHelper.LogErrorTrace(ex.Message);
            }

            return null;
        }


        /// <summary>
        /// Walks one menu node depth first, adding Separator and MenuItem elements in document
        /// order and recursing into each new item, so submenus can nest to any depth. A MenuItem
        /// without CommandName is skipped entirely, and other element names are ignored.
        /// </summary>
        private void AddChildMenuItems(MenuItem mainMenuItem, XmlNode nodeMenuItem, Dictionary<string, CmdDefinition> nodeCmds)
        {
            XmlNodeList childNodeMenus = nodeMenuItem.ChildNodes;

            foreach (XmlNode childMenuItem in childNodeMenus)
            {
                if (string.Equals(childMenuItem.Name, NODE_SEPARATOR))
                {
                    Separator separatorMenuItem = new Separator();
                    mainMenuItem.Items.Add(separatorMenuItem);
                }

                if (string.Equals(childMenuItem.Name, NODE_MENUITEM))
                {
                    MenuItem itemMenu = new MenuItem();
                    itemMenu.Visibility = Visibility.Visible;

                    string cmdName = null;
                    if (childMenuItem.Attributes[ATTR_COMMANDNAME] != null)
                    {
                        cmdName = childMenuItem.Attributes[ATTR_COMMANDNAME].Value;
                        ICommand command = _command.GetCommand(cmdName);

                        // The gesture is shown beside the item and also bound on the owner window,
                        // so the shortcut works while the menu is closed.
                        if (childMenuItem.Attributes[ATTR_INPUTGESTURETEXT] != null)
                        {
                            // HotKeys
                            string inputGestureText = childMenuItem.Attributes[ATTR_INPUTGESTURETEXT].Value;
                            itemMenu.InputGestureText = inputGestureText;
                            InputBindingHotKey(command, inputGestureText);
                        }
                        itemMenu.Command = command;
                        itemMenu.Header = nodeCmds[cmdName].Caption;
                        itemMenu.Name = PRE_MENU_NAME + cmdName;
                        itemMenu.Tag = cmdName;

                        // Checkable items share _dataValidationViewModel as data context. The path
                        // given to the Binding constructor is then replaced, so every one of them
                        // binds two-way to IsDialogShownAgain.
                        if (nodeCmds[cmdName].IsCheckBox)
                        {
                            itemMenu.IsCheckable = nodeCmds[cmdName].IsCheckBox;
                            itemMenu.DataContext = _dataValidationViewModel;
                            Binding checkBinding = new Binding(cmdName);
                            checkBinding.Path = new PropertyPath("IsDialogShownAgain");
                            checkBinding.Mode = BindingMode.TwoWay;
                            itemMenu.SetBinding(MenuItem.IsCheckedProperty, checkBinding);
                        }

                        string iconSource = nodeCmds[cmdName].Icon;
                        if (iconSource != null)
                        {
                            Image imgItem = new Image();
                            // Menu icons are always 18 by 18, while toolbar buttons read their
                            // size from the definition.
                            imgItem.Width = 18;
                            imgItem.Height = 18;
                            System.Windows.Media.Imaging.BitmapImage bitmapImage = new System.Windows.Media.Imaging.BitmapImage();
                            bitmapImage.BeginInit();
                            bitmapImage.UriSource = new Uri(iconSource, UriKind.RelativeOrAbsolute);
                            bitmapImage.EndInit();
                            imgItem.Source = bitmapImage;
                            itemMenu.Icon = imgItem;
                        }

                        mainMenuItem.Items.Add(itemMenu);

                        AddChildMenuItems(itemMenu, childMenuItem, nodeCmds);
                    }
                }
            }
        }

        /// <summary>
        /// For "Ctrl+Shift+S", splitting on "+" gives Ctrl, Shift and S. Every part but the last is
        /// a modifier, with Ctrl renamed to Control, so the gesture is Control|Shift with key S;
        /// "F5" gives no modifiers and key F5. Names must match the ModifierKeys and Key enum names
        /// exactly, because Enum.Parse here is case-sensitive and throws on unknown names.
        /// </summary>
        private void InputBindingHotKey(ICommand cmd, string inputGestureText)
        {
            // Empty parts are dropped, so an empty gesture text registers nothing.
            string[] hotKeys = inputGestureText.Split(new string[] { "+" }, StringSplitOptions.RemoveEmptyEntries);

            if (hotKeys.Length > 0)
            {
                ModifierKeys modifiyKeys = ModifierKeys.None;
                for (int i = 0; i < hotKeys.Length - 1; i++)
                {
                    string modifyKeyValue = hotKeys[i];
                    if (string.Equals(hotKeys[i], "Ctrl"))
                    {
                        modifyKeyValue = "Control";
                    }
                    modifiyKeys |= (ModifierKeys)Enum.Parse(typeof(ModifierKeys), modifyKeyValue);
                }

                Key normalKey = (Key)Enum.Parse(typeof(Key), hotKeys[hotKeys.Length - 1]);

                InputBinding iInputab = new InputBinding(cmd, new KeyGesture(normalKey, modifiyKeys));

                // Added to the owner window, so the key fires while focus is anywhere inside that
                // window.
                _ownerWindow.InputBindings.Add(iInputab);
            }
        }

        #endregion
    }
}
