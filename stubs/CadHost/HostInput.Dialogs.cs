// The host runner's part for the windows that commands open. Each input line acts on a window as a user would:
//   WINDOW <caption or name>  picks the window the next lines act on while no modal window waits (caption, form
//                             name or class name; else the last window whose caption holds the words)
//   CLICK <name or caption>   clicks a button, tool strip button or menu item, checks a radio button or toggles a check box
//   SET <name> <value>        types into a text box or number box (then validated, as leaving it does), picks a combo box (also in a tool strip) or list item, sets a check box
//   SET <grid> <row> <column> <value>  types a value into a grid cell and commits it (row from 0, column by index or name)
//   SET <list view> <row> on|off       ticks or unticks a list view or checked list row (row by index or the text of one of its cells)
//   FILE <path>               types a file name into an open or save file dialog and accepts it
//   DUMP                      prints the window's controls, tool strip and menu items, list view and grid rows, tree nodes
//   CLOSE                     closes the window
// While a modal window waits (a command's, or one that an action or a modeless window opened), the lines
// act on the window on top; otherwise the runner reads them as commands and these act on the picked window.
// QUIT (or the end of the input) closes the open windows first.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace Autodesk.AutoCAD.ApplicationServices
{
    public static partial class HostInput
    {
        // Lines stay with the prompt that reads or the action that runs while no modal window opens that was not
        // open when it began (also one that replaces a window that hid itself).
        private static HashSet<Form> holdModals = new HashSet<Form>();
        private static Timer dialogTimer;
        private static Form picked;

        private static HashSet<Form> Modals() => new HashSet<Form>(System.Windows.Forms.Application.OpenForms.Cast<Form>().Where(f => f.Modal && f.Visible));

        /// <summary>Starts the runner's dialog driver (on the thread that runs the commands).</summary>
        public static void StartDialogDriver()
        {
            dialogTimer = new Timer { Interval = 50 };
            dialogTimer.Tick += (s, e) => DriveDialog();
            dialogTimer.Start();
        }

        private static bool TryTake(out string line)
        {
            line = null;
            if (pending.Count > 0) { line = pending.First.Value; pending.RemoveFirst(); return true; }
            if (lines == null) return false;
            if (lines.TryTake(out line, 0)) return true;
            if (lines.IsCompleted) { line = "QUIT"; return true; }
            return false;
        }

        private static void DriveDialog()
        {
            var open = System.Windows.Forms.Application.OpenForms.Cast<Form>().ToList();
            // Only while a modal window waits that was opened after the prompt or action now running.
            var modals = Modals();
            if (modals.All(holdModals.Contains)) return;
            // The window on top is the last one shown.
            var form = open.LastOrDefault(f => f.Visible);
            if (form == null) return;
            // After QUIT a window that stays open would hold the runner for ever.
            if (ended && lines != null) { Console.WriteLine("; windows still open at QUIT"); Environment.Exit(0); }
            if (!TryTake(out var line)) return;
            // The action runs from the window's message queue, not inside the timer, so that the
            // windows it opens are driven in turn; lines wait until it has returned.
            var held = holdModals;
            holdModals = modals;
            form.BeginInvoke((Action)(() =>
            {
                try
                {
                    line = line.Trim();
                    Echo(line);
                    var parts = line.Split(new[] { ' ' }, 2);
                    string verb = parts[0].ToUpperInvariant(), rest = parts.Length > 1 ? parts[1].Trim() : "";
                    if (verb == "QUIT" || verb == "EXIT")
                    {
                        // The input ends here: the windows close, prompts get no answer and the runner quits.
                        pending.Clear(); ended = true;
                        foreach (var f in System.Windows.Forms.Application.OpenForms.Cast<Form>().Reverse().ToList()) f.Close();
                    }
                    else if (verb == "WINDOW") picked = Pick(rest);
                    else if (!Act(form, verb, rest)) Console.WriteLine("; a dialog is open (" + form.Text + "): " + line + " is not a dialog action");
                }
                catch (Exception e) { Console.WriteLine("; dialog: " + e.Message); }
                finally { holdModals = held; }
            }));
        }

        /// <summary>Runs a window line read as a command (no modal window waits): false when the line is none.</summary>
        internal static bool TryWindowLine(string line)
        {
            var parts = line.Split(new[] { ' ' }, 2);
            string verb = parts[0].ToUpperInvariant(), rest = parts.Length > 1 ? parts[1].Trim() : "";
            if (!new[] { "WINDOW", "CLICK", "SET", "FILE", "DUMP", "CLOSE" }.Contains(verb)) return false;
            Echo(line);
            try
            {
                if (verb == "WINDOW") { picked = Pick(rest); return true; }
                // The picked window, or the last one shown when none is picked or it has closed.
                var form = picked != null && !picked.IsDisposed && picked.Visible ? picked
                    : System.Windows.Forms.Application.OpenForms.Cast<Form>().LastOrDefault(f => f.Visible) ?? throw new InvalidOperationException("no window is open");
                var held = holdModals;
                holdModals = Modals();
                try { Act(form, verb, rest); } finally { holdModals = held; }
            }
            catch (Exception e) { Console.WriteLine("; dialog: " + e.Message); }
            return true;
        }

        private static Form Pick(string key)
        {
            var open = System.Windows.Forms.Application.OpenForms.Cast<Form>().Where(f => f.Visible).Reverse().ToList();
            return open.FirstOrDefault(f => string.Equals(f.Text, key, StringComparison.OrdinalIgnoreCase) || string.Equals(f.Name, key, StringComparison.OrdinalIgnoreCase) || string.Equals(f.GetType().Name, key, StringComparison.OrdinalIgnoreCase))
                   ?? open.FirstOrDefault(f => f.Text.IndexOf(key, StringComparison.OrdinalIgnoreCase) >= 0)
                   ?? throw new InvalidOperationException("no window " + key + " is open (" + string.Join(", ", open.Select(f => f.Text)) + ")");
        }

        private static bool Act(Form form, string verb, string rest)
        {
            switch (verb)
            {
                case "CLOSE": form.Close(); break;
                case "DUMP":
                    {
                        Console.WriteLine("; window " + form.Name + ": " + form.Text);
                        // A message box draws its text itself (Mono's keeps it in this field).
                        if (form.GetType().GetField("msgbox_text", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)?.GetValue(form) is string message)
                            Console.WriteLine("; " + message.Replace("\r\n", "\n").Replace("\n", Environment.NewLine + "; "));
                        Dump(form, "");
                        break;
                    }
                case "CLICK": Click(Find(form, rest)); break;
                case "SET":
                    {
                        var p = rest.Split(new[] { ' ' }, 2);
                        Set(Find(form, p[0]), p.Length > 1 ? p[1] : "");
                        break;
                    }
                case "FILE":
                    {
                        // The host's file dialog: the file name box is the combo box beside "File name:".
                        var box = form.Controls.OfType<ComboBox>().Where(c => c.GetType() == typeof(ComboBox)).ElementAtOrDefault(1)
                                  ?? throw new InvalidOperationException("no file dialog is open");
                        box.Text = System.IO.Path.GetFullPath(rest);
                        var ok = form.Controls.OfType<Button>().First(b => b.Text == "Open" || b.Text == "Save");
                        ok.PerformClick();
                        break;
                    }
                default: return false;
            }
            return true;
        }

        private static IEnumerable<Control> All(Control c) => c.Controls.Cast<Control>().SelectMany(k => new[] { k }.Concat(All(k)));

        // The items of a tool strip, menu or context menu, with those of their drop-downs.
        private static IEnumerable<ToolStripItem> Items(ToolStripItemCollection items) =>
            items.Cast<ToolStripItem>().SelectMany(i => new[] { i }.Concat(i is ToolStripDropDownItem d ? Items(d.DropDownItems) : Enumerable.Empty<ToolStripItem>()));

        private static object Find(Form form, string key)
        {
            var controls = new[] { (Control)form }.Concat(All(form)).ToList();
            var all = controls.Skip(1).Select(c => new { It = (object)c, c.Name, c.Text })
                .Concat(controls.OfType<ToolStrip>().Concat(controls.Select(c => c.ContextMenuStrip).Where(m => m != null)).Distinct()
                    .SelectMany(t => Items(t.Items)).Select(i => new { It = (object)i, i.Name, i.Text }))
                .ToList();
            // Trailing dots are left out, but for a caption made only of dots ("...").
            string Plain(string t) => t.TrimEnd('.').Length > 0 ? t.TrimEnd('.') : t;
            return (all.FirstOrDefault(c => string.Equals(c.Name, key, StringComparison.OrdinalIgnoreCase))
                   ?? all.FirstOrDefault(c => string.Equals(Plain((c.Text ?? "").Replace("&", "")), Plain(key), StringComparison.OrdinalIgnoreCase)))?.It
                   ?? throw new InvalidOperationException("no control " + key + " in " + form.Text);
        }

        private static void Click(object c)
        {
            switch (c)
            {
                case Button b: b.PerformClick(); break;
                case RadioButton r: r.Checked = true; break;
                case CheckBox k: k.Checked = !k.Checked; break;
                case ToolStripItem i when !i.Enabled: throw new InvalidOperationException(i.Name + " is disabled");
                case ToolStripSplitButton sb: sb.PerformButtonClick(); break;
                case ToolStripItem i: i.PerformClick(); break;
                default: throw new InvalidOperationException(((Control)c).Name + " is no button");
            }
        }

        private static bool On(string value) => value == "1" || value.Equals("true", StringComparison.OrdinalIgnoreCase) || value.Equals("yes", StringComparison.OrdinalIgnoreCase) || value.Equals("on", StringComparison.OrdinalIgnoreCase);

        private static void Choose(ComboBox cb, string value)
        {
            int i = cb.Items.Cast<object>().ToList().FindIndex(o => string.Equals(cb.GetItemText(o), value, StringComparison.OrdinalIgnoreCase));
            if (i >= 0) cb.SelectedIndex = i; else cb.Text = value;
        }

        private static void Set(object c, string value)
        {
            switch (c)
            {
                case ComboBox cb: Choose(cb, value); break;
                case ToolStripComboBox tc: Choose(tc.ComboBox, value); break;
                case ToolStripItem ti: ti.Text = value; break;
                case DataGridView g:
                    {
                        var p = value.Split(new[] { ' ' }, 3);
                        var col = g.Columns.Cast<DataGridViewColumn>().FirstOrDefault(k => string.Equals(k.Name, p[1], StringComparison.OrdinalIgnoreCase) || string.Equals(k.HeaderText, p[1], StringComparison.OrdinalIgnoreCase))
                                  ?? g.Columns[int.Parse(p[1])];
                        SetCell(g, g.Rows[int.Parse(p[0])].Cells[col.Index], p.Length > 2 ? p[2] : "");
                        break;
                    }
                case ListView lv:
                    {
                        int k = value.LastIndexOf(' ');
                        string row = value.Substring(0, Math.Max(k, 0));
                        var item = int.TryParse(row, out var n) ? lv.Items[n] : lv.Items.Cast<ListViewItem>().FirstOrDefault(i => i.SubItems.Cast<ListViewItem.ListViewSubItem>().Any(t => t.Text == row)) ?? throw new InvalidOperationException("no row " + row + " in " + lv.Name);
                        item.Checked = On(value.Substring(k + 1));
                        break;
                    }
                case CheckedListBox cl:
                    {
                        int k = value.LastIndexOf(' ');
                        string row = value.Substring(0, Math.Max(k, 0));
                        int n = int.TryParse(row, out var i) ? i : cl.Items.Cast<object>().ToList().FindIndex(o => cl.GetItemText(o) == row);
                        if (n < 0 || n >= cl.Items.Count) throw new InvalidOperationException("no row " + row + " in " + cl.Name);
                        cl.SetItemChecked(n, On(value.Substring(k + 1)));
                        break;
                    }
                case ListBox lb: lb.SelectedIndex = lb.Items.Cast<object>().ToList().FindIndex(o => lb.GetItemText(o) == value); break;
                case CheckBox k: k.Checked = On(value); break;
                case RadioButton r: r.Checked = value != "0" && !value.Equals("false", StringComparison.OrdinalIgnoreCase); break;
                case UpDownBase ud:
                    {
                        // A number box takes text as the user's edit, parsed as leaving the box does (Mono's drops
                        // every other text set after it showed a value of its own), then it is validated.
                        const System.Reflection.BindingFlags flags = System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance;
                        ud.Text = value;
                        typeof(UpDownBase).GetProperty("UserEdit", flags).SetValue(ud, true);
                        typeof(UpDownBase).GetMethod("ValidateEditText", flags).Invoke(ud, null);
                        Leave(ud);
                        break;
                    }
                default: ((Control)c).Text = value; Leave((Control)c); break;
            }
        }

        // Typing into a box ends when the user moves on: the box is validated (Validating, then Validated unless refused).
        private static void Leave(Control c)
        {
            if (!c.CausesValidation) return;
            var e = new System.ComponentModel.CancelEventArgs();
            const System.Reflection.BindingFlags flags = System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance;
            typeof(Control).GetMethod("OnValidating", flags).Invoke(c, new object[] { e });
            if (e.Cancel) Console.WriteLine("; dialog: " + c.Name + " refuses " + c.Text);
            else typeof(Control).GetMethod("OnValidated", flags).Invoke(c, new object[] { EventArgs.Empty });
        }

        // A cell typed into as a user does: it becomes current, its editor takes the text, and the edit ends.
        private static void SetCell(DataGridView g, DataGridViewCell cell, string value)
        {
            g.Focus();
            g.CurrentCell = cell;
            if (!g.BeginEdit(true)) throw new InvalidOperationException("cell " + cell.RowIndex + " " + cell.OwningColumn.Name + " of " + g.Name + " can't be edited");
            switch (g.EditingControl)
            {
                case ComboBox cb: Choose(cb, value); g.NotifyCurrentCellDirty(true); break;
                case Control box: box.Text = value; g.NotifyCurrentCellDirty(true); break;
                default:
                    // A check box cell edits in place.
                    ((IDataGridViewEditingCell)cell).EditingCellFormattedValue = On(value);
                    g.NotifyCurrentCellDirty(true);
                    break;
            }
            g.EndEdit();
        }

        private static void Dump(Control c, string indent)
        {
            foreach (Control k in c.Controls)
            {
                if (!string.IsNullOrEmpty(k.Name) || k is Button && k.Text.Length > 0)
                {
                    string state = k is CheckBox cb ? " [" + (cb.Checked ? "x" : " ") + "]" : k is RadioButton rb ? " (" + (rb.Checked ? "*" : " ") + ")" : "";
                    Console.WriteLine("; " + indent + k.Name + state + ": " + k.Text.Replace("\r\n", "\n").Replace("\n", Environment.NewLine + "; " + indent + "  ") + (k.Enabled ? "" : " (disabled)"));
                }
                if (k is ListView lv)
                    foreach (ListViewItem item in lv.Items)
                        Console.WriteLine("; " + indent + "  " + item.Index + " | " + (lv.CheckBoxes ? (item.Checked ? "[x] " : "[ ] ") : "") + string.Join(" | ", item.SubItems.Cast<ListViewItem.ListViewSubItem>().Select(s => s.Text)));
                if (k is DataGridView g)
                {
                    var columns = g.Columns.Cast<DataGridViewColumn>().Where(col => col.Visible).OrderBy(col => col.DisplayIndex).ToList();
                    Console.WriteLine("; " + indent + "  columns: " + string.Join(" | ", columns.Select(col => col.Index + " " + col.Name + (col.HeaderText != col.Name ? " (" + col.HeaderText + ")" : ""))));
                    foreach (DataGridViewRow row in g.Rows)
                        Console.WriteLine("; " + indent + "  " + row.Index + (row.IsNewRow ? " (new)" : "") + " | " + string.Join(" | ", columns.Select(col => row.Cells[col.Index].FormattedValue)));
                }
                if (k is ToolStrip ts) DumpItems(ts.Items, indent + "  ");
                if (k is TreeView tv) DumpNodes(tv, tv.Nodes, indent + "  ");
                if (k.ContextMenuStrip != null) { Console.WriteLine("; " + indent + "  menu " + k.ContextMenuStrip.Name + ":"); DumpItems(k.ContextMenuStrip.Items, indent + "    "); }
                if (k is ListBox list && list.Items.Count > 0)
                    Console.WriteLine("; " + indent + "  items: " + string.Join(", ", list.Items.Cast<object>().Select((o, i) => (list is CheckedListBox cl ? (cl.GetItemChecked(i) ? "[x] " : "[ ] ") : "") + list.GetItemText(o))) + (list.SelectedIndex >= 0 ? " (" + list.Text + ")" : ""));
                if (k is ComboBox combo && combo.Items.Count > 0)
                    Console.WriteLine("; " + indent + "  items: " + string.Join(", ", combo.Items.Cast<object>().Select(o => combo.GetItemText(o))));
                // A tool strip's controls are those its items host.
                if (!(k is ToolStrip)) Dump(k, indent + "  ");
            }
        }

        private static void DumpNodes(TreeView tv, TreeNodeCollection nodes, string indent)
        {
            foreach (TreeNode n in nodes)
            {
                Console.WriteLine("; " + indent + "- " + n.Text + (n == tv.SelectedNode ? " (selected)" : ""));
                DumpNodes(tv, n.Nodes, indent + "  ");
            }
        }

        private static void DumpItems(ToolStripItemCollection items, string indent)
        {
            foreach (ToolStripItem i in items)
            {
                if (i is ToolStripSeparator) continue;
                string state = i is ToolStripButton b && b.CheckOnClick ? (b.Checked ? " [x]" : " [ ]") : i is ToolStripMenuItem m && (m.CheckOnClick || m.Checked) ? (m.Checked ? " [x]" : " [ ]") : "";
                Console.WriteLine("; " + indent + i.Name + state + ": " + i.Text + (i.Enabled ? "" : " (disabled)"));
                if (i is ToolStripComboBox tc && tc.Items.Count > 0)
                    Console.WriteLine("; " + indent + "  items: " + string.Join(", ", tc.Items.Cast<object>().Select(o => tc.ComboBox.GetItemText(o))));
                if (i is ToolStripDropDownItem d) DumpItems(d.DropDownItems, indent + "  ");
            }
        }
    }
}
