/*
 * Holds the editor's user settings in a form XmlSerializer can read and write: startup behaviour,
 * the data validation switch, main window geometry and panel sizes, recently opened files, and the
 * last folders used to open a catalog or content. The constructor fills in defaults. Because
 * XmlSerializer runs the parameterless constructor before reading elements, any setting absent
 * from a saved file keeps its default.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;
using System.Windows;

namespace Autodesk.Aec.Content.CatalogEditor.Common
{
    [Serializable]
    [XmlRoot("CatalogEditorAppConfig")]
    public class CatalogEditorAppConfig
    {
        [XmlElement("StartupOption")]
        public StartupBehaviorOption StartupOption { get; set; }

        [XmlElement("DataValidationOption")]
        public bool DataValidationOption { get; set; }

        [XmlElement("MainWindowWindowState")]
        public MainWindowWindowState MainWindowWindowState { get; set; }

        [XmlArrayItem("RecentFile")]
        public List<string> RecentFiles { get; set; }

        public String OpenCatalogInitialDirectory { get; set; }

        public String OpenContentInitialDirectory { get; set; }


        /// <summary>
        /// Defaults are: open nothing at startup, validation on, a maximized window with a 300-wide
        /// navigation panel and a 320-high connection point panel, and an empty recent list. Left,
        /// Top, Width and Height stay 0 until set.
        /// </summary>
        public CatalogEditorAppConfig()
        {
            this.StartupOption = StartupBehaviorOption.OpenNothing;
            this.DataValidationOption = true;
            this.MainWindowWindowState = new MainWindowWindowState()
            {
                WindowState = WindowState.Maximized,
                NavigationViewPanelWidth = 300.0,
                ConnectionPointViewPanelHeight = 320.0
            };
            this.RecentFiles = new List<string>();
        }
    }

    /// <summary>
    /// Main window placement, state and panel sizes, serialized as child elements of
    /// MainWindowWindowState.
    /// </summary>
    public class MainWindowWindowState
    {
        [XmlElement]
        public WindowState WindowState { get; set; }
        [XmlElement]
        public double Left { get; set; }
        [XmlElement]
        public double Top { get; set; }
        [XmlElement]
        public double Width { get; set; }
        [XmlElement]
        public double Height { get; set; }
        [XmlElement]
        public double NavigationViewPanelWidth { get; set; }
        [XmlElement]
        public double ConnectionPointViewPanelHeight { get; set; }
    }
}
