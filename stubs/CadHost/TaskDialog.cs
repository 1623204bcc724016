// Stand-in for the host's task dialog (Autodesk.Windows.TaskDialog): a plain Windows Forms dialog with
// the instruction, the content, the command buttons and the common buttons; Show returns the id of
// the button that closed it.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Autodesk.Windows
{
    public enum TaskDialogIcon { None = 0, Warning = 1, Error = 2, Information = 3, Shield = 4, TaskDialogIconWarning = 1 }
    [Flags]
    public enum TaskDialogCommonButtons { None = 0, Ok = 1, Yes = 2, No = 4, Cancel = 8, Retry = 16, Close = 32 }

    public partial class TaskDialogButton
    {
        public TaskDialogButton(int id, string text) { ButtonId = id; ButtonText = text; }
        public int ButtonId { get; set; }
        public string ButtonText { get; set; }
    }

    public partial class TaskDialog
    {
        public string WindowTitle { get; set; } = "";
        public string MainInstruction { get; set; } = "";
        public string ContentText { get; set; } = "";
        public string ExpandedText { get; set; }
        public string FooterText { get; set; }
        public string VerificationText { get; set; }
        public bool VerificationFlagChecked { get; set; }
        public TaskDialogIcon MainIcon { get; set; }
        public TaskDialogCommonButtons CommonButtons { get; set; }
        public int DefaultButton { get; set; }
        public bool AllowDialogCancellation { get; set; }
        public bool UseCommandLinks { get; set; }
        public int Width { get; set; }
        public int WidthInXP { get; set; }
        public List<TaskDialogButton> Buttons { get; } = new List<TaskDialogButton>();

        public int Show() => Show(IntPtr.Zero);

        /// <summary>
        /// The owner handle is ignored, and the form opens centred on the screen with no parent.
        /// The icon, expanded text, footer text, verification check box, command links and width
        /// are not shown either, unlike in the host's task dialog.
        /// </summary>
        public int Show(IntPtr owner)
        {
            using (var form = new Form { Text = WindowTitle, FormBorderStyle = FormBorderStyle.FixedDialog, StartPosition = FormStartPosition.CenterScreen, MinimizeBox = false, MaximizeBox = false, Width = 440, AutoSize = true })
            {
                var panel = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, AutoSize = true, Padding = new Padding(10) };
                panel.Controls.Add(new Label { Text = MainInstruction, AutoSize = true, MaximumSize = new Size(400, 0), Font = new Font(form.Font, FontStyle.Bold) });
                if (!string.IsNullOrEmpty(ContentText)) panel.Controls.Add(new Label { Text = ContentText, AutoSize = true, MaximumSize = new Size(400, 0) });
                int result = AllowDialogCancellation ? (int)DialogResult.Cancel : DefaultButton;
                void Add(int id, string text)
                {
                    var b = new Button { Text = text, AutoSize = true };
                    b.Click += (s, e) => { result = id; form.Close(); };
                    panel.Controls.Add(b);
                    if (id == DefaultButton) form.AcceptButton = b;
                }
                foreach (var b in Buttons) Add(b.ButtonId, b.ButtonText);
                foreach (TaskDialogCommonButtons c in Enum.GetValues(typeof(TaskDialogCommonButtons)))
                    if (c != TaskDialogCommonButtons.None && (CommonButtons & c) != 0) Add(CommonId(c), c.ToString());
                form.Controls.Add(panel);
                form.ShowDialog();
                return result;
            }
        }

        /// <summary>The ids the common buttons return, those of the dialog results.</summary>
        private static int CommonId(TaskDialogCommonButtons c)
        {
            switch (c)
            {
                case TaskDialogCommonButtons.Ok: return (int)DialogResult.OK;
                case TaskDialogCommonButtons.Yes: return (int)DialogResult.Yes;
                case TaskDialogCommonButtons.No: return (int)DialogResult.No;
                case TaskDialogCommonButtons.Cancel: return (int)DialogResult.Cancel;
                case TaskDialogCommonButtons.Retry: return (int)DialogResult.Retry;
                default: return 8;
            }
        }
    }
}
