/*
 * Lets a property grid pick an output file. A property marks itself with KeyValue and TitleValue,
 * and SaveFileDialogEditor reads both from the property being edited: one titles the dialog, the
 * other reopens it in the folder last used under the same key. The chosen file comes back as a new
 * SurveyProperty that counts as changed; a cancelled dialog leaves the value as it was.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing.Design;
using System.IO;
using System.Windows.Forms;
using Autodesk.Gis.Map.Survey.Resources;
using Autodesk.Gis.Map.Survey.UI.Utils;

namespace Autodesk.Gis.Map.Survey.HelperClasses
{
    /// <summary>The key under which a file property's editor remembers the folder last used.</summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class KeyValueAttribute : Attribute
    {
        public KeyValueAttribute(string key) { Key = key; }

        public string Key { get; private set; }
    }

    /// <summary>The survey string id of the title of a file property's dialog.</summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class TitleValueAttribute : Attribute
    {
        public TitleValueAttribute(string titleResId) { TitleResId = titleResId; }

        public string TitleResId { get; private set; }

        public string Title
        {
            get
            {
                // When the id has no string, or only an empty one, the id itself becomes the
                // title, so the dialog still shows some text.
                string text = LocalizedStrings.GetString(TitleResId);
                return string.IsNullOrEmpty(text) ? TitleResId : text;
            }
        }
    }

    /// <summary>Picks the file a property names through a save-file dialog.</summary>
    public class SaveFileDialogEditor : UITypeEditor
    {
        /// <summary>
        /// Static, so it is shared by every editor in the process and keyed by KeyValue's key:
        /// properties with the same key share one remembered folder, kept only while the process
        /// runs.
        /// </summary>
        private static readonly Dictionary<string, string> lastFolders = new Dictionary<string, string>();

        public override UITypeEditorEditStyle GetEditStyle(ITypeDescriptorContext context)
        {
            return UITypeEditorEditStyle.Modal;
        }

        public override object EditValue(ITypeDescriptorContext context, IServiceProvider provider, object value)
        {
            KeyValueAttribute key = null;
            TitleValueAttribute title = null;
            // Without a property descriptor neither attribute is read, so the dialog keeps its
            // default title and gets no remembered folder.
            if (context != null && context.PropertyDescriptor != null)
            {
                key = context.PropertyDescriptor.Attributes[typeof(KeyValueAttribute)] as KeyValueAttribute;
                title = context.PropertyDescriptor.Attributes[typeof(TitleValueAttribute)] as TitleValueAttribute;
            }

            using (SaveFileDialog dialog = new SaveFileDialog())
            {
                if (title != null)
                    dialog.Title = title.Title;
                SurveyProperty prop = value as SurveyProperty;
                string folder;
                // A file already named by the value wins over the remembered folder.
                if (prop != null && !prop.IsNull)
                    dialog.FileName = prop.ToString();
                else if (key != null && lastFolders.TryGetValue(key.Key, out folder))
                    dialog.InitialDirectory = folder;

                if (dialog.ShowDialog() != DialogResult.OK)
                    return value;
                // Only an accepted choice updates the remembered folder.
                if (key != null)
                    lastFolders[key.Key] = Path.GetDirectoryName(dialog.FileName);
                return new SurveyProperty(false, dialog.FileName);
            }
        }
    }
}
