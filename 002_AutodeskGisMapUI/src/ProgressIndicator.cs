/*
 * Nothing here runs on a timer or thread: the dialog changes only inside Pump, which Start, the
 * Message setter and IsCanceled call, so it appears and its Cancel button responds only while the
 * worker keeps calling them. The form, label and button fields are set together by CreateForm and
 * cleared together by End; the Title and ShowCancel setters reach the controls only while they
 * exist, and otherwise CreateForm reads the stored values.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Autodesk.Gis.Map.UI
{
	/// <summary>
	/// Progress dialog for long operations run on the UI thread. Start begins the operation; the
	/// dialog appears once the delay (in seconds) has passed, the next time the worker asks
	/// IsCanceled or changes the message, and those calls let the dialog handle its Cancel button.
	/// End closes it.
	/// </summary>
	public class ProgressIndicator : IDisposable
	{
		private string _title = string.Empty;
		private string _message = string.Empty;
		private bool _showCancel;
		private bool _canceled;
		private bool _inProgress;
		private DateTime _showAt;
		private Control _owner;
		private Point? _center;

		private Form _form;
		private Label _label;
		private Button _cancel;

		public string Title
		{
			get { return _title; }
			set
			{
				_title = value ?? string.Empty;
				if (_form != null)
					_form.Text = _title;
			}
		}

		public string Message
		{
			get { return _message; }
			set
			{
				_message = value ?? string.Empty;
				if (_label != null)
					_label.Text = _message;
				Pump();
			}
		}

		public bool ShowCancel
		{
			get { return _showCancel; }
			set
			{
				_showCancel = value;
				if (_cancel != null)
					_cancel.Visible = value;
			}
		}

		public void Start(string title, string message, int delay)
		{
			Start(title, message, delay, null, null);
		}

		public void Start(string title, string message, int delay, Control owner)
		{
			Start(title, message, delay, owner, null);
		}

		/// <summary>The dialog is centred on the given screen point.</summary>
		public void Start(string title, string message, int delay, Point location)
		{
			Start(title, message, delay, null, location);
		}

		private void Start(string title, string message, int delay, Control owner, Point? center)
		{
			// Ends any earlier run first, so calling Start twice closes the old dialog instead of
			// leaving it open.
			End();
			_title = title ?? string.Empty;
			_message = message ?? string.Empty;
			_owner = owner;
			_center = center;
			_canceled = false;
			_inProgress = true;
			// A negative delay counts as 0; with delay 0 the Pump below already creates and shows
			// the form inside Start.
			_showAt = DateTime.Now.AddSeconds(Math.Max(0, delay));
			Pump();
		}

		public void End()
		{
			_inProgress = false;
			if (_form != null)
			{
				_form.Close();
				_form.Dispose();
				_form = null;
				_label = null;
				_cancel = null;
			}
		}

		public bool IsCanceled()
		{
			Pump();
			return _canceled;
		}

		public bool IsInProgress()
		{
			return _inProgress;
		}

		public void Dispose()
		{
			End();
		}

		private void Pump()
		{
			if (!_inProgress)
				return;
			// DoEvents runs only once the form exists, so before the delay passes the worker's
			// calls cost just a clock check.
			if (_form == null && DateTime.Now >= _showAt)
				CreateForm();
			if (_form != null)
				Application.DoEvents();
		}

		private void CreateForm()
		{
			_form = new Form();
			_form.Text = _title;
			_form.FormBorderStyle = FormBorderStyle.FixedDialog;
			_form.ControlBox = false;
			_form.ShowInTaskbar = false;
			_form.ClientSize = new Size(360, 90);

			_label = new Label();
			_label.Text = _message;
			_label.SetBounds(12, 12, 336, 36);
			_form.Controls.Add(_label);

			_cancel = new Button();
			_cancel.Text = "Cancel";
			_cancel.SetBounds(273, 56, 75, 23);
			_cancel.Visible = _showCancel;
			// The click only sets the flag; the worker sees it on its next IsCanceled.
			_cancel.Click += delegate { _canceled = true; };
			_form.Controls.Add(_cancel);

			if (_center.HasValue)
			{
				_form.StartPosition = FormStartPosition.Manual;
				// Centres the whole window, border included, on the point: a window 400 wide
				// centred at x 500 gets left edge 300.
				_form.Location = new Point(_center.Value.X - _form.Width / 2, _center.Value.Y - _form.Height / 2);
			}
			else
				_form.StartPosition = _owner != null ? FormStartPosition.CenterParent : FormStartPosition.CenterScreen;

			Form ownerForm = _owner != null ? _owner.FindForm() : null;
			if (ownerForm != null)
				_form.Show(ownerForm);
			else
				_form.Show();
		}
	}
}
