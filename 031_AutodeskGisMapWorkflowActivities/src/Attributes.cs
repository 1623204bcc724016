/*
 * Reads MapGuide features into DataTables and shows them. Utility.GetFeatures copies every row of
 * a feature reader into a table with one object column per class property, storing nulls as DBNull
 * and geometry as a localized placeholder. Features pairs such a table with its class definition
 * and an optional layer, and AttributesForm shows it in a read-only grid whose title holds a name
 * and the row count. ShowAttributesEditor is the input dialog of a ShowAttributes activity. It
 * picks the source type and, for a feature class, a feature source and a schema:class name, then
 * writes them back unless those properties are bound.
 */
using System;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Platform.Utils;
using Autodesk.Gis.Map.Workflow.ComponentModel;
using Autodesk.Gis.Map.Workflow.Resource;
using OSGeo.MapGuide;

namespace Autodesk.Gis.Map.Workflow.Activities
{
    internal static class Utility
    {
        public static bool IsFileReadOnly(string fileName)
        {
            // False for a missing file; otherwise true only when the read-only attribute bit is
            // set.
            return File.Exists(fileName) && (File.GetAttributes(fileName) & FileAttributes.ReadOnly) == FileAttributes.ReadOnly;
        }

        /// <summary>The features the reader holds as a table: one column per property of the class.</summary>
        public static DataTable GetFeatures(MgClassDefinition classDef, MgFeatureReader reader)
        {
            // The table is named after the class, and its columns are typed object so a value of
            // any property type fits.
            DataTable table = new DataTable(classDef.GetName());
            MgPropertyDefinitionCollection properties = classDef.GetProperties();
            for (int i = 0; i < properties.GetCount(); i++)
                table.Columns.Add(properties.GetItem(i).GetName(), typeof(object));
            // Reads until the reader is exhausted, then closes it, so a caller cannot read from it
            // again afterwards.
            while (reader.ReadNext())
            {
                DataRow row = table.NewRow();
                for (int i = 0; i < properties.GetCount(); i++)
                {
                    string name = properties.GetItem(i).GetName();
                    // A null property becomes DBNull.Value, the DataRow form of a missing value.
                    row[name] = reader.IsNull(name) ? (object)DBNull.Value : ReadValue(reader, name);
                }
                table.Rows.Add(row);
            }
            reader.Close();
            return table;
        }

        /// <summary>
        /// Picks the typed getter for the property's type. Any type not listed, such as String, is
        /// read with GetString.
        /// </summary>
        private static object ReadValue(MgFeatureReader reader, string name)
        {
            switch (reader.GetPropertyType(name))
            {
                case MgPropertyType.Boolean: return reader.GetBoolean(name);
                case MgPropertyType.Int16: return reader.GetInt16(name);
                case MgPropertyType.Int32: return reader.GetInt32(name);
                case MgPropertyType.Int64: return reader.GetInt64(name);
                case MgPropertyType.Single: return reader.GetSingle(name);
                case MgPropertyType.Double: return reader.GetDouble(name);
                case MgPropertyType.DateTime: return reader.GetDateTime(name);
                // Geometry is not copied: the cell holds the localized "Geometry" text instead, so
                // the table holds only readable values.
                case MgPropertyType.Geometry: return LocalizedStrings.GetString("Geometry");
                default: return reader.GetString(name);
            }
        }
    }

    /// <summary>The features of one class (or layer) with their attribute values.</summary>
    internal class Features
    {
        /// <summary>
        /// The layer may be null; AttributesForm.SetData then titles the form with the class name.
        /// </summary>
        public Features(MgClassDefinition classDefinition, DataTable attributes, MgLayerBase layer)
        {
            ClassDefinition = classDefinition;
            Attributes = attributes;
            Layer = layer;
        }

        public MgClassDefinition ClassDefinition { get; private set; }
        public DataTable Attributes { get; private set; }
        public MgLayerBase Layer { get; private set; }
    }

    /// <summary>Shows the attribute table of a feature class or of a layer's features, read-only.</summary>
    internal class AttributesForm : Form
    {
        /// <summary>
        /// Read-only and without the new-row line, so the grid only displays the table.
        /// </summary>
        private readonly DataGridView grid = new DataGridView();

        public AttributesForm()
        {
            grid.Dock = DockStyle.Fill;
            grid.ReadOnly = true;
            grid.AllowUserToAddRows = false;
            grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells;
            // Its OK result closes the form when shown modally; as both Accept and Cancel button,
            // Enter and Escape close it too.
            Button close = new Button { Text = LocalizedStrings.GetString("Close"), Dock = DockStyle.Bottom, DialogResult = DialogResult.OK };
            // The grid is added before the button, so WinForms docks the button at the bottom
            // first and the grid fills what is left.
            Controls.Add(grid);
            Controls.Add(close);
            AcceptButton = close;
            CancelButton = close;
            Size = new Size(600, 400);
            StartPosition = FormStartPosition.CenterParent;
        }

        public void SetData(Features features, AcMapLayer layer)
        {
            // The title uses the layer's name when a layer is given, otherwise the class
            // definition's name.
            SetData(features, layer != null ? layer.Name : features.ClassDefinition.GetName());
        }

        public void SetData(Features features, string featureClass)
        {
            // The "AttributesOf" format gets the name as argument 0 and the row count as argument
            // 1.
            Text = string.Format(LocalizedStrings.GetString("AttributesOf"), featureClass, features.Attributes.Rows.Count);
            grid.DataSource = features.Attributes;
        }
    }

    /// <summary>
    /// The input editor of ShowAttributes: where the features come from (a selection or a feature
    /// class), and for a feature class its connection and class.
    /// </summary>
    internal class ShowAttributesEditor : IInputEditor
    {
        /// <summary>
        /// The activity whose source type, Id and FeatureClass this dialog edits.
        /// </summary>
        private readonly ShowAttributes activity;

        public ShowAttributesEditor(ShowAttributes activity)
        {
            this.activity = activity;
        }

        /// <summary>
        /// Returns true only when OK is pressed; on cancel the activity is left unchanged.
        /// </summary>
        public bool ShowEditor(Point location)
        {
            using (Form form = new Form())
            {
                form.Text = LocalizedStrings.GetString("ShowFeatureAttributes");
                form.FormBorderStyle = FormBorderStyle.FixedDialog;
                form.ClientSize = new Size(420, 150);
                // Point.Empty means default placement; any other point places the dialog there.
                if (location != Point.Empty) { form.StartPosition = FormStartPosition.Manual; form.Location = location; }
                ComboBox source = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Location = new Point(130, 10), Width = 270 };
                // Offers every SourceTypeEnum value and preselects the activity's current one.
                foreach (SourceTypeEnum value in Enum.GetValues(typeof(SourceTypeEnum))) source.Items.Add(value);
                source.SelectedItem = activity.SourceType;
                ComboBox connection = new ComboBox { Location = new Point(130, 40), Width = 270 };
                // Lists every known resource id ending in ".FeatureSource"; the box stays
                // editable, so an unlisted id can be typed.
                foreach (string id in Util.ResourceService.Resources.Where(r => r.EndsWith(".FeatureSource"))) connection.Items.Add(id);
                connection.Text = activity.Id;
                ComboBox featureClass = new ComboBox { Location = new Point(130, 70), Width = 270 };
                featureClass.Text = activity.FeatureClass;
                // Attached after the initial text is set, so the class list stays empty until the
                // connection text changes. It is then refilled only when the text exactly matches
                // a listed id; each schema and class pair becomes an entry such as "S:C".
                connection.TextChanged += delegate
                {
                    featureClass.Items.Clear();
                    if (!connection.Items.Contains(connection.Text)) return;
                    MgResourceIdentifier resId = new MgResourceIdentifier(connection.Text);
                    foreach (string schema in Util.FeatureService.GetSchemas(resId))
                        foreach (string cls in Util.FeatureService.GetClasses(resId, schema))
                            featureClass.Items.Add(schema + ":" + cls);
                };
                // Connection and class are editable only for a FeatureClass source; the next line
                // applies the same rule to the starting state.
                source.SelectedIndexChanged += delegate { connection.Enabled = featureClass.Enabled = (SourceTypeEnum)source.SelectedItem == SourceTypeEnum.FeatureClass; };
                connection.Enabled = featureClass.Enabled = activity.SourceType == SourceTypeEnum.FeatureClass;
                form.Controls.Add(new Label { Text = LocalizedStrings.GetString("SelectFeatures_selectType"), Location = new Point(10, 13), Width = 115 });
                form.Controls.Add(new Label { Text = LocalizedStrings.GetString("ConnectionId"), Location = new Point(10, 43), Width = 115 });
                form.Controls.Add(new Label { Text = LocalizedStrings.GetString("FeatureClass"), Location = new Point(10, 73), Width = 115 });
                form.Controls.AddRange(new Control[] { source, connection, featureClass });
                Button ok = new Button { Text = LocalizedStrings.GetString("OK"), DialogResult = DialogResult.OK, Location = new Point(244, 110) };
                Button cancel = new Button { Text = LocalizedStrings.GetString("Cancel"), DialogResult = DialogResult.Cancel, Location = new Point(325, 110) };
                form.Controls.Add(ok);
                form.Controls.Add(cancel);
                form.AcceptButton = ok;
                form.CancelButton = cancel;

                // Shown as a modal dialog of the host application; anything but OK returns false
                // before the activity is touched.
                if (Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(form) != DialogResult.OK)
                    return false;
                activity.SourceType = (SourceTypeEnum)source.SelectedItem;
                if (activity.SourceType == SourceTypeEnum.FeatureClass)
                {
                    // Typed values are written only to unbound properties, so an existing binding
                    // is kept. For a non-FeatureClass source, both values keep their old contents.
                    if (!activity.IsBindingSet(ShowAttributes.IdProperty)) activity.Id = connection.Text;
                    if (!activity.IsBindingSet(ShowAttributes.FeatureClassProperty)) activity.FeatureClass = featureClass.Text;
                }
                return true;
            }
        }
    }
}
