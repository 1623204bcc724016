// Stand-in for the map host's data extensions (Autodesk.Gis.Map.UI.DataExtension): the extensions
// of a feature source's classes, each with its calculated properties and joins. The stand-in holds
// what is put into it (DataExtensionApi.CreateExtension), asks its questions in plain dialogs, and
// evaluates nothing.
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace Autodesk.Gis.Map.UI.DataExtension
{
    /// <summary>One extension: its calculated properties (name to expression) and its joins.</summary>
    public class ExtensionDefinition
    {
        public ExtensionDefinition()
        {
            CalculatedProperties = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            Joins = new List<string>();
        }

        public Dictionary<string, string> CalculatedProperties { get; private set; }
        public List<string> Joins { get; private set; }
    }

    public static class DataExtensionApi
    {
        private static readonly Dictionary<string, ExtensionDefinition> s_extensions =
            new Dictionary<string, ExtensionDefinition>(StringComparer.OrdinalIgnoreCase);

        private static string Key(string featureSource, string extensionName)
        {
            return featureSource + "\n" + extensionName;
        }

        public static ExtensionDefinition CreateExtension(string featureSource, string extensionName)
        {
            ExtensionDefinition ext = new ExtensionDefinition();
            s_extensions[Key(featureSource, extensionName)] = ext;
            return ext;
        }

        public static ExtensionDefinition GetExtension(string featureSource, string extensionName)
        {
            ExtensionDefinition ext;
            return s_extensions.TryGetValue(Key(featureSource, extensionName), out ext) ? ext : null;
        }

        public static void DeleteExtension(string featureSource, string extensionName)
        {
            s_extensions.Remove(Key(featureSource, extensionName));
        }
    }

    public static class ConfirmUi
    {
        /// <summary>Asks whether to delete the extension; true for yes.</summary>
        public static bool DeleteExtension(string featureSource, string extensionName)
        {
            return MessageBox.Show("Delete the extension '" + extensionName + "' of '" + featureSource + "'?",
                "Delete Extension", MessageBoxButtons.YesNo) == DialogResult.Yes;
        }
    }

    /// <summary>Lists the calculated properties and joins of an extension.</summary>
    public class ManageExtendedProperties : Form
    {
        public ManageExtendedProperties(string featureSource, string extensionName)
        {
            Text = extensionName;
            ListBox list = new ListBox { Dock = DockStyle.Fill };
            ExtensionDefinition ext = DataExtensionApi.GetExtension(featureSource, extensionName);
            if (ext != null)
            {
                foreach (KeyValuePair<string, string> calc in ext.CalculatedProperties)
                    list.Items.Add(calc.Key + " = " + calc.Value);
                foreach (string join in ext.Joins)
                    list.Items.Add(join);
            }
            Controls.Add(list);
        }
    }

    public static class AcMapCalculationHelper
    {
        private static Dictionary<string, string> Calculations(string featureSource, string extensionName)
        {
            ExtensionDefinition ext = DataExtensionApi.GetExtension(featureSource, extensionName);
            return ext != null ? ext.CalculatedProperties : null;
        }

        public static bool IsCalculatedProperty(string featureSource, string extensionName, string propName)
        {
            Dictionary<string, string> calcs = Calculations(featureSource, extensionName);
            return calcs != null && calcs.ContainsKey(propName);
        }

        public static bool IsExtensionWithCalculation(string featureSource, string extensionName)
        {
            Dictionary<string, string> calcs = Calculations(featureSource, extensionName);
            return calcs != null && calcs.Count > 0;
        }

        public static bool IsExtensionWithJoin(string featureSource, string extensionName)
        {
            ExtensionDefinition ext = DataExtensionApi.GetExtension(featureSource, extensionName);
            return ext != null && ext.Joins.Count > 0;
        }

        /// <summary>Asks for the new expression of a calculated property; true when it changed.</summary>
        public static bool EditCalculatedProperty(string featureSource, string extensionName, string propName)
        {
            Dictionary<string, string> calcs = Calculations(featureSource, extensionName);
            if (calcs == null || !calcs.ContainsKey(propName))
                return false;
            string expression = Microsoft.VisualBasic.Interaction.InputBox("Expression of " + propName + ":", extensionName, calcs[propName]);
            if (string.IsNullOrEmpty(expression) || expression == calcs[propName])
                return false;
            calcs[propName] = expression;
            return true;
        }

        public static bool RemoveCalculatedProperty(string featureSource, string extensionName, string propName)
        {
            Dictionary<string, string> calcs = Calculations(featureSource, extensionName);
            return calcs != null && calcs.Remove(propName);
        }
    }
}
