// The host runner's part for the dialogs that commands open: while a modal window waits and no prompt
// is reading, each input line acts on the window on top, as a user would:
//   CLICK <name or caption>   clicks a button, checks a radio button or toggles a check box
//   SET <name> <value>        types into a text box, picks a combo box or list item, sets a check box
//   FILE <path>               types a file name into an open or save file dialog and accepts it
//   DUMP                      prints the window's controls and the rows of its list views
//   CLOSE                     closes the window
// QUIT (or the end of the input) closes the open windows first.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace Autodesk.AutoCAD.ApplicationServices
{
    public static partial class HostInput
    {
        private static int readingDepth;
        private static Timer dialogTimer;
        private static bool queued;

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
            // Lines are taken again inside the nested windows an action opens; never while a prompt reads.
            if (readingDepth > 0 || queued) return;
            var open = System.Windows.Forms.Application.OpenForms.Cast<Form>().ToList();
            // Only while a command waits on a modal window; the window on top is the last one shown.
            if (!open.Any(f => f.Modal)) return;
            var form = open.LastOrDefault(f => f.Visible);
            if (form == null) return;
            // After QUIT a window that stays open would hold the runner for ever.
            if (ended && lines != null) { Console.WriteLine("; windows still open at QUIT"); Environment.Exit(0); }
            if (!TryTake(out var line)) return;
            // The action runs from the window's message queue, not inside the timer, so that the
            // windows it opens are driven in turn.
            queued = true;
            form.BeginInvoke((Action)(() =>
            {
                queued = false;
                try
                {
                    line = line.Trim();
                    Echo(line);
                    var parts = line.Split(new[] { ' ' }, 2);
                    string verb = parts[0].ToUpperInvariant(), rest = parts.Length > 1 ? parts[1].Trim() : "";
                    switch (verb)
                    {
                        case "QUIT": case "EXIT":
                            // The input ends here: the windows close, prompts get no answer and the runner quits.
                            pending.Clear(); ended = true;
                            foreach (var f in System.Windows.Forms.Application.OpenForms.Cast<Form>().Reverse().ToList()) f.Close();
                            break;
                        case "CLOSE": form.Close(); break;
                        case "DUMP": Dump(form, ""); break;
                        case "CLICK":
                        {
                            // Clicked once this line is done, so that a dialog the click opens is driven too.
                            var target = Find(form, rest);
                            form.BeginInvoke(new Action(() => { try { Click(target); } catch (Exception e) { Console.WriteLine("; dialog: " + e.Message); } }));
                            break;
                        }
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
                        default: Console.WriteLine("; a dialog is open (" + form.Text + "): " + line + " is not a dialog action"); break;
                    }
                }
                catch (Exception e) { Console.WriteLine("; dialog: " + e.Message); }
            }));
        }

        private static IEnumerable<Control> All(Control c) => c.Controls.Cast<Control>().SelectMany(k => new[] { k }.Concat(All(k)));

        private static Control Find(Form form, string key)
        {
            var all = All(form).ToList();
            return all.FirstOrDefault(c => string.Equals(c.Name, key, StringComparison.OrdinalIgnoreCase))
                   ?? all.FirstOrDefault(c => string.Equals(c.Text.Replace("&", ""), key, StringComparison.OrdinalIgnoreCase))
                   ?? throw new InvalidOperationException("no control " + key + " in " + form.Text);
        }

        private static void Click(Control c)
        {
            switch (c)
            {
                case Button b: b.PerformClick(); break;
                case RadioButton r: r.Checked = true; break;
                case CheckBox k: k.Checked = !k.Checked; break;
                default: throw new InvalidOperationException(c.Name + " is no button");
            }
        }

        private static void Set(Control c, string value)
        {
            switch (c)
            {
                case ComboBox cb:
                    {
                        int i = cb.Items.Cast<object>().ToList().FindIndex(o => string.Equals(cb.GetItemText(o), value, StringComparison.OrdinalIgnoreCase));
                        if (i >= 0) cb.SelectedIndex = i; else cb.Text = value;
                        break;
                    }
                case ListBox lb: lb.SelectedIndex = lb.Items.Cast<object>().ToList().FindIndex(o => lb.GetItemText(o) == value); break;
                case CheckBox k: k.Checked = value == "1" || value.Equals("true", StringComparison.OrdinalIgnoreCase) || value.Equals("yes", StringComparison.OrdinalIgnoreCase); break;
                case RadioButton r: r.Checked = value != "0" && !value.Equals("false", StringComparison.OrdinalIgnoreCase); break;
                default: c.Text = value; break;
            }
        }

        private static void Dump(Control c, string indent)
        {
            foreach (Control k in c.Controls)
            {
                if (!string.IsNullOrEmpty(k.Name))
                {
                    string state = k is CheckBox cb ? " [" + (cb.Checked ? "x" : " ") + "]" : k is RadioButton rb ? " (" + (rb.Checked ? "*" : " ") + ")" : "";
                    Console.WriteLine("; " + indent + k.Name + state + ": " + k.Text + (k.Enabled ? "" : " (disabled)"));
                }
                if (k is ListView lv)
                    foreach (ListViewItem item in lv.Items)
                        Console.WriteLine("; " + indent + "  | " + string.Join(" | ", item.SubItems.Cast<ListViewItem.ListViewSubItem>().Select(s => s.Text)));
                if (k is ComboBox combo && combo.Items.Count > 0)
                    Console.WriteLine("; " + indent + "  items: " + string.Join(", ", combo.Items.Cast<object>().Select(o => combo.GetItemText(o))));
                Dump(k, indent + "  ");
            }
        }
    }
}
