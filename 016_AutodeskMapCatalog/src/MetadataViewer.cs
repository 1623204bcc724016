/*
 * A palette control showing the metadata service's catalog as a tree, with the metadata fields of
 * the selected resource beside it. RefreshTree rebuilds the tree from the catalog whenever the
 * viewer is initialized, shown again or asked to select data. Each node's Tag holds its resource,
 * and KeyOf derives from that resource the key under which its metadata is read. The toolbar
 * exports the metadata of chosen resources to one XML file each and imports such files back into
 * the service; the static helpers behind both do not need the control. InitializeMetadataViewer
 * fills the tree only after the service initializes.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using Autodesk.AutoCAD.Windows;
using Autodesk.Map.Catalog.Resource;
using Autodesk.Map.Metadata;
using Autodesk.Map.Metadata.Common;

namespace Autodesk.Map.Catalog
{
    /// <summary>
    /// The palette of the metadata viewer: the catalog's resources in a tree and the metadata of the
    /// selected one, with export and import of metadata files.
    /// </summary>
    public class MetadataViewer : UserControl
    {
        /// <summary>
        /// HideSelection false keeps the selected node highlighted while focus is in the field list
        /// or the toolbar.
        /// </summary>
        private readonly TreeView _tree = new TreeView { Dock = DockStyle.Fill, HideSelection = false };
        private readonly ListView _fields = new ListView { Dock = DockStyle.Fill, View = View.Details, FullRowSelect = true };
        /// <summary>
        /// Switched by the import info dialog's show-again choice and kept only for this viewer
        /// instance.
        /// </summary>
        private bool _showImportInfo = true;

        public MetadataViewer()
        {
            var split = new SplitContainer { Dock = DockStyle.Fill };
            // Set once the palette has its size: on the 150 px wide new container it would be cut down and then scaled.
            Load += (s, e) => split.SplitterDistance = 260;
            split.Panel1.Controls.Add(_tree);
            split.Panel2.Controls.Add(_fields);
            _fields.Columns.Add(ResourceMgr.Instance.GetString("MetadataViewer.Field"), 180);
            _fields.Columns.Add(ResourceMgr.Instance.GetString("MetadataViewer.Value"), 360);
            var tools = new ToolStrip { Dock = DockStyle.Top };
            tools.Items.Add(ResourceMgr.Instance.GetString("MetadataViewer.Export"), null, (s, e) => ExportSelected());
            tools.Items.Add(ResourceMgr.Instance.GetString("MetadataViewer.Import"), null, (s, e) => ImportFiles());
            Controls.Add(split);
            // Added after the split container because WinForms docks later-added controls first:
            // the toolbar takes the top edge and the fill takes the rest.
            Controls.Add(tools);
            _tree.AfterSelect += (s, e) => ShowMetadata(e.Node);
        }

        /// <summary>The resource of the selected tree node, or null.</summary>
        public Resource.Resource SelectedResource
        {
            // AddNode sets every node's Tag to its resource, so the cast holds for any node in the
            // tree.
            get { return _tree.SelectedNode == null ? null : (Resource.Resource)_tree.SelectedNode.Tag; }
        }

        /// <summary>Readies the metadata service and fills the tree; false when the service fails.</summary>
        public bool InitializeMetadataViewer()
        {
            // On failure the error is reported and the tree stays as it was.
            if (!MetadataService.Instance.Initialize(false))
            {
                MetadataViewerUtils.PushError(ResourceMgr.Instance.GetString("MetadataViewer.MetadataServiceInitializationFail"));
                return false;
            }
            RefreshTree();
            return true;
        }

        /// <summary>Selects a feature source (a feature connection of a drawing's feature resources), its schema and table, or a layer; a name given and not found selects nothing.</summary>
        public void SelectData(string featureSourceName, string schemaName, string tableName, string layerName)
        {
            // The tree is rebuilt first, so the search runs over the catalog as it is now.
            RefreshTree();
            TreeNode found = null;
            if (!string.IsNullOrEmpty(featureSourceName))
            {
                // The feature source is searched for anywhere in the tree, by case-insensitive
                // text and FeatureConnectionBlock type. The schema, and then the table, are
                // searched for only among the direct children of the node found before, whatever
                // their type. A schema that is not found leaves the result null.
                found = FindNode(_tree.Nodes, featureSourceName, ResourceType.FeatureConnectionBlock);
                if (found != null && !string.IsNullOrEmpty(schemaName))
                {
                    found = FindChild(found.Nodes, schemaName, null);
                    if (found != null && !string.IsNullOrEmpty(tableName))
                        found = FindChild(found.Nodes, tableName, null);
                }
            }
            if (!string.IsNullOrEmpty(layerName))
                found = FindNode(_tree.Nodes, layerName, ResourceType.Layer) ?? found;
            if (found != null)
            {
                _tree.SelectedNode = found;
                found.EnsureVisible();
                ShowMetadata(found);
            }
        }

        /// <summary>The palette set shows or hides the viewer: on show the tree is read again.</summary>
        public void PaletteSetStateEventHandler(object sender, PaletteSetStateEventArgs e)
        {
            if (e.NewState == StateEventIndex.Show)
                RefreshTree();
        }

        /// <summary>The path of a resource in the catalog: its name and its parents' names.</summary>
        public static string PathOf(IComposite resource)
        {
            var names = new List<string>();
            // Walks up through Parent and inserts each name at the front, so a resource Roads
            // under Maps gives "Maps/Roads".
            for (IComposite r = resource; r != null; r = r.Parent)
                names.Insert(0, r.DisplayName);
            return string.Join("/", names);
        }

        /// <summary>The key of a resource's metadata: its URI, as its storage reads it; the path for a resource without one.</summary>
        public static string KeyOf(IComposite resource)
        {
            ResourceURI uri = ((Resource.Resource)resource).Identifer;
            return uri == null ? PathOf(resource) : uri.ToString();
        }

        /// <summary>Reads the catalog into the tree again, keeping the selected resource where it still stands (else no fields show).</summary>
        public void RefreshTree()
        {
            // Nodes are recreated, so the selection is remembered by path and matched back with a
            // case-sensitive comparison; the first node with an equal path wins.
            string selected = SelectedResource == null ? null : PathOf(SelectedResource);
            _tree.BeginUpdate();
            _tree.Nodes.Clear();
            foreach (IComposite root in MetadataService.Instance.Catalog)
                AddNode(_tree.Nodes, root);
            _tree.EndUpdate();
            if (selected != null)
                _tree.SelectedNode = AllNodes(_tree.Nodes).FirstOrDefault(n => PathOf((IComposite)n.Tag) == selected);
            // Runs even when nothing is selected, which clears the field list.
            ShowMetadata(_tree.SelectedNode);
        }

        private static void AddNode(TreeNodeCollection nodes, IComposite resource)
        {
            TreeNode node = nodes.Add(resource.DisplayName);
            node.Tag = resource;
            ((Resource.Resource)resource).Initialize();
            foreach (IComposite child in resource.Items)
                AddNode(node.Nodes, child);
        }

        private static IEnumerable<TreeNode> AllNodes(TreeNodeCollection nodes)
        {
            // Depth-first, each parent before its children, so FindNode returns the first match in
            // that order.
            foreach (TreeNode n in nodes)
            {
                yield return n;
                foreach (TreeNode c in AllNodes(n.Nodes))
                    yield return c;
            }
        }

        private static TreeNode FindChild(TreeNodeCollection nodes, string name, ResourceType? type)
        {
            // A null type accepts a node of any resource type.
            return nodes.Cast<TreeNode>().FirstOrDefault(n => string.Equals(n.Text, name, StringComparison.OrdinalIgnoreCase)
                && (type == null || ((Resource.Resource)n.Tag).Type == type));
        }

        private static TreeNode FindNode(TreeNodeCollection nodes, string name, ResourceType type)
        {
            return AllNodes(nodes).FirstOrDefault(n => string.Equals(n.Text, name, StringComparison.OrdinalIgnoreCase) && ((Resource.Resource)n.Tag).Type == type);
        }

        private void ShowMetadata(TreeNode node)
        {
            // Cleared first, so a node without metadata leaves the list empty instead of showing
            // the previous node's fields.
            _fields.Items.Clear();
            Metadata.Metadata metadata = node == null ? null : MetadataService.Instance.GetMetadata(KeyOf((IComposite)node.Tag));
            if (metadata == null)
                return;
            foreach (KeyValuePair<string, string> field in metadata.Fields)
                _fields.Items.Add(new ListViewItem(new[] { field.Key, field.Value }));
        }

        /// <summary>The resources an export filter takes, from the selected one or from the whole catalog.</summary>
        public static List<IComposite> ResourcesToExport(IEnumerable<IComposite> catalog, Resource.Resource selected, ResourceExportFilter filter)
        {
            var result = new List<IComposite>();
            // With only the selected resource to export, nothing selected gives an empty list;
            // ExportMetadata adds the children later.
            if (filter.IsExportSelected)
            {
                if (selected != null)
                    result.Add(selected);
                return result;
            }
            // A selected metadata definition does not narrow the search: the whole catalog is
            // walked instead.
            var roots = selected != null && selected.Type != ResourceType.MetadataDefinition ? new IComposite[] { selected } : catalog;
            foreach (IComposite root in roots)
                Collect(root, filter, result);
            return result;
        }

        private static void Collect(IComposite resource, ResourceExportFilter filter, List<IComposite> result)
        {
            var type = ((Resource.Resource)resource).Type;
            // A resource whose type the filter accepts is taken and not descended into; any other
            // resource is searched through its children.
            if ((type == ResourceType.FeatureSource && filter.IsExportFeatureSource)
                || (type == ResourceType.ObjectClass && filter.IsExportObjectClass)
                || (type == ResourceType.Layer && filter.IsExportLayer))
            {
                result.Add(resource);
                return;
            }
            foreach (IComposite child in resource.Items)
                Collect(child, filter, result);
        }

        /// <summary>Writes the metadata of each resource and its children into the folder, one XML file each.</summary>
        public static List<string> ExportMetadata(IEnumerable<IComposite> resources, string folder)
        {
            var files = new List<string>();
            foreach (IComposite resource in resources)
            {
                // Each resource is exported together with all its descendants; one without
                // metadata writes no file.
                foreach (IComposite r in new[] { resource }.Concat(Descendants(resource)))
                {
                    Metadata.Metadata metadata = MetadataService.Instance.GetMetadata(KeyOf(r));
                    if (metadata == null)
                        continue;
                    var xml = new XElement("Metadata", new XAttribute("resource", metadata.ResourcePath),
                        metadata.Fields.Select(f => new XElement("Field", new XAttribute("name", f.Key), f.Value)));
                    // The file name is the resource path with every invalid file-name character
                    // and '/' replaced by '_', so "Maps/Roads" becomes Maps_Roads.xml.
                    string file = Path.Combine(folder, string.Join("_", metadata.ResourcePath.Split(Path.GetInvalidFileNameChars().Concat(new[] { '/' }).ToArray())) + ".xml");
                    xml.Save(file);
                    files.Add(file);
                }
            }
            return files;
        }

        private static IEnumerable<IComposite> Descendants(IComposite resource)
        {
            foreach (IComposite child in resource.Items)
            {
                yield return child;
                foreach (IComposite c in Descendants(child))
                    yield return c;
            }
        }

        /// <summary>Reads metadata files into the service: a direct open replaces a resource's fields, else they are appended.</summary>
        public static List<string> ImportMetadata(IEnumerable<string> files, bool directOpen)
        {
            var imported = new List<string>();
            foreach (string file in files)
            {
                // A file holds a Metadata element whose resource attribute names the resource and
                // whose Field elements carry a name and a value, the shape ExportMetadata writes.
                XElement xml = XElement.Load(file);
                string path = (string)xml.Attribute("resource");
                // A direct open starts from empty metadata, so fields missing from the file are
                // dropped. Otherwise the stored fields are kept, and the file's fields overwrite
                // those of the same name or are added. When two Field elements share a name, the
                // later one wins.
                Metadata.Metadata metadata = directOpen ? null : MetadataService.Instance.GetMetadata(path);
                if (metadata == null)
                    metadata = new Metadata.Metadata(path);
                foreach (XElement field in xml.Elements("Field"))
                    metadata.Fields[(string)field.Attribute("name")] = field.Value;
                MetadataService.Instance.SetMetadata(metadata);
                imported.Add(path);
            }
            return imported;
        }

        private void ExportSelected()
        {
            using (var dlg = new ExportResourceDialog())
            {
                dlg.ExportResource = SelectedResource;
                // A missing export filter is treated like a cancel.
                if (dlg.ShowDialog(this) != DialogResult.OK || dlg.ExportFilter == null)
                    return;
                // The resources come from the current selection and the dialog's filter and are
                // written to the dialog's folder.
                ExportMetadata(ResourcesToExport(MetadataService.Instance.Catalog, SelectedResource, dlg.ExportFilter), dlg.ExportPath);
            }
        }

        private void ImportFiles()
        {
            using (var open = new OpenFileDialog { Multiselect = true, Filter = ResourceMgr.Instance.GetString("MetadataViewer.ImportFilter") })
            using (var dlg = new ImportResourceDialog())
            {
                // The file dialog comes first; cancelling either dialog imports nothing.
                if (open.ShowDialog(this) != DialogResult.OK || dlg.ShowDialog(this) != DialogResult.OK)
                    return;
                List<string> imported = ImportMetadata(open.FileNames, dlg.IsDirectOpen);
                if (_showImportInfo)
                {
                    using (var info = new ImportMetadataInfoDialog(imported))
                    {
                        info.ShowDialog(this);
                        // Once the user turns the info dialog off, this viewer does not show it
                        // again.
                        _showImportInfo = info.IsShowAgain;
                    }
                }
                // Reshows the fields, since the import may have changed the selected resource's
                // metadata.
                ShowMetadata(_tree.SelectedNode);
            }
        }
    }
}
