// The plug-in's start class: the commands that open the earthwork plan, remove-plan and display
// settings dialogs, and the host's application objects that the dialogs and settings read.
using System.Windows.Forms;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Runtime;
using Autodesk.AECC.Interop.UiLand;
using AcadApp = Autodesk.AutoCAD.ApplicationServices.Application;

[assembly: ExtensionApplication(typeof(AeccEarthWorkPlan.EWPApplication))]
[assembly: CommandClass(typeof(AeccEarthWorkPlan.EWPApplication))]

namespace AeccEarthWorkPlan
{
    public class EWPApplication : IExtensionApplication
    {
        private static AeccApplication m_oAeccApp;

        /// <summary>The CAD host's automation application.</summary>
        public static AcadApplication AcadXApplication
        {
            get { return (AcadApplication)AcadApp.AcadApplication; }
        }

        /// <summary>The civil host's automation application, reached through the CAD host once.</summary>
        public static AeccApplication AeccXApplication
        {
            get
            {
                if (m_oAeccApp == null)
                {
                    m_oAeccApp = (AeccApplication)AcadXApplication.GetInterfaceObject("AeccXUiLand.AeccApplication");
                }
                return m_oAeccApp;
            }
        }

        /// <summary>The civil document of the active drawing.</summary>
        public static AeccDocument AeccXDocument
        {
            get { return AeccXApplication.ActiveDocument; }
        }

        public static Editor ActiveAcadEditor
        {
            get { return AcadApp.DocumentManager.MdiActiveDocument.Editor; }
        }

        public static DialogResult MessageBox(string text)
        {
            return MessageBox(text, MessageBoxButtons.OK);
        }

        public static DialogResult MessageBox(string text, MessageBoxButtons buttons)
        {
            return System.Windows.Forms.MessageBox.Show(text, Properties.Resources.str_App_MessageTitle, buttons);
        }

        public void Initialize()
        {
        }

        public void Terminate()
        {
        }

        /// <summary>
        /// Reads the saved settings the first time, and makes the plan's layers and styles in the
        /// drawing, before a dialog reads Utilities.EarthWorkSetting.
        /// </summary>
        private static void LoadSetting()
        {
            if (Utilities.EarthWorkSetting == null)
            {
                EO_Setting oSetting = new EO_Setting();
                oSetting.Initialize();
                oSetting.ReadFromFile();
                Utilities.EarthWorkSetting = oSetting;
            }
            Utilities.EarthWorkSetting.InitLayer();
            Utilities.EarthWorkSetting.InitTextStyle();
            Utilities.EarthWorkSetting.InitTableStyle();
        }

        [CommandMethod("EarthWorkConstructionPlan", CommandFlags.Modal)]
        public void EarthWorkConstructionPlan()
        {
            LoadSetting();
            using (EarthWorkConstructionPlanUI oDialog = new EarthWorkConstructionPlanUI(1))
            {
                AcadApp.ShowModalDialog(oDialog);
            }
        }

        [CommandMethod("RemoveEarthWorkConstructionPlan", CommandFlags.Modal)]
        public void RemoveEarthWorkConstructionPlan()
        {
            LoadSetting();
            using (RemoveDialog oDialog = new RemoveDialog(Utilities.EarthWorkSetting))
            {
                AcadApp.ShowModalDialog(oDialog);
            }
        }

        [CommandMethod("EarthWorkDisplaySettings", CommandFlags.Modal)]
        public void EarthWorkDisplaySettings()
        {
            LoadSetting();
            using (DisplaySettingsUI oDialog = new DisplaySettingsUI())
            {
                AcadApp.ShowModalDialog(oDialog);
            }
        }
    }
}
