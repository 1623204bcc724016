// Stand-in for the host's keyboard handling of its modeless dialogs: the host hands each key press of a
// window shown with Application.ShowModelessDialog to that window before the key reaches the focused
// control, so Tab, Enter and the other dialog keys act as they do in a modal dialog. (The runner pumps
// the messages of a modeless window while it waits for input, and that pump skips this step.)
using System.Collections.Generic;
using System.Windows.Forms;

namespace Autodesk.AutoCAD.ApplicationServices.Core
{
    internal sealed class ModelessDialogKeys : IMessageFilter
    {
        private static readonly HashSet<Form> forms = new HashSet<Form>();
        private static ModelessDialogKeys filter;

        /// <summary>Shows the window modeless, its key presses going through its dialog keys first.</summary>
        internal static void Show(Form form)
        {
            if (filter == null) System.Windows.Forms.Application.AddMessageFilter(filter = new ModelessDialogKeys());
            if (forms.Add(form)) form.FormClosed += (s, e) => forms.Remove(form);
            form.Show();
        }

        public bool PreFilterMessage(ref Message m)
        {
            const int WM_KEYDOWN = 0x100, WM_SYSKEYDOWN = 0x104;
            if (m.Msg != WM_KEYDOWN && m.Msg != WM_SYSKEYDOWN) return false;
            var control = Control.FromHandle(m.HWnd);
            var form = control?.FindForm();
            while (form?.ParentForm != null) form = form.ParentForm;
            return form != null && forms.Contains(form) && control.PreProcessMessage(ref m);
        }
    }
}
