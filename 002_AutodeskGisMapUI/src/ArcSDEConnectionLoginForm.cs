/*
 * A modal dialog that collects credentials for a named connection and lets the user choose Windows
 * authentication or a user name and password login. Every change to the text boxes, the radio
 * buttons or the requirement flags goes through EnableControls, which enables OK only when each
 * required field is non-empty after trimming, and disables the credential inputs under Windows
 * authentication. Pressing OK raises ValidateCredentials; a subscriber that sets Cancel keeps the
 * dialog open, otherwise it closes with OK. Both constructors call InitializeComponent before
 * Initialize, because Initialize attaches handlers to the controls the designer code creates.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using Autodesk.Gis.Map.UI;

namespace Autodesk.Gis.Map.UI
{
	public class ArcSDEConnectionLoginForm : Form
	{

		// Class Implementation

		public ArcSDEConnectionLoginForm( 
            string strConnectionName,
            string strUserName,
            string strPassword,
            bool bRememberPassword,
            bool bWindowsAuthentication,
            bool bValidateConnection
        )
		{
			try
			{
				InitializeComponent();
				// Initialize resets _bValidateConnection to true, so the assignment from the
				// argument must come after it.
				Initialize();

				// The TextChanged handlers are already attached at this point, so each text
				// assignment re-runs EnableControls; the final call below still runs once every
				// value is in place.
				labelConnectionName.Text = strConnectionName;
				textBoxUserName.Text = strUserName;
				textBoxPassword.Text = strPassword;
				checkBoxRememberPassword.Checked = bRememberPassword;
				// Checking one radio button unchecks the other, since both sit directly on the
				// form.
				if( bWindowsAuthentication )
                {
					radioButtonWindowsAuth.Checked = true;
                }
				else
                {
					radioButtonArcSDELogin.Checked = true;
                }
				_bValidateConnection = bValidateConnection;

				EnableControls();
			}

			catch( Exception )
			{
				// The caller never receives the half-built form, so its components are released
				// here before the exception is rethrown.
				this.Dispose( true );
				throw;
			}
		}

		public ArcSDEConnectionLoginForm()
		{
			try
			{
				InitializeComponent();
				Initialize();
				EnableControls();
			}

			catch( Exception )
			{
				this.Dispose( true );
				throw;
			}
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(
                typeof(ArcSDEConnectionLoginForm));
            this.labelEnterCredentials = new System.Windows.Forms.Label();
            this.labelUserName = new System.Windows.Forms.Label();
            this.textBoxUserName = new System.Windows.Forms.TextBox();
            this.labelPassword = new System.Windows.Forms.Label();
            this.textBoxPassword = new System.Windows.Forms.TextBox();
            this.labelConnectionName = new System.Windows.Forms.Label();
            this.checkBoxRememberPassword = new System.Windows.Forms.CheckBox();
            this.errorProviderUserName = new System.Windows.Forms.ErrorProvider(this.components);
            this.buttonOK = new System.Windows.Forms.Button();
            this.buttonCancel = new System.Windows.Forms.Button();
            this.errorProviderPassword = new System.Windows.Forms.ErrorProvider(this.components);
            this.radioButtonWindowsAuth = new System.Windows.Forms.RadioButton();
            this.radioButtonArcSDELogin = new System.Windows.Forms.RadioButton();
            ((System.ComponentModel.ISupportInitialize)(this.errorProviderUserName)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.errorProviderPassword)).BeginInit();
            this.SuspendLayout();
            // 
            // labelEnterCredentials
            // 
            resources.ApplyResources(this.labelEnterCredentials, "labelEnterCredentials");
            this.labelEnterCredentials.Name = "labelEnterCredentials";
            // 
            // labelUserName
            // 
            resources.ApplyResources(this.labelUserName, "labelUserName");
            this.labelUserName.Name = "labelUserName";
            // 
            // textBoxUserName
            // 
            resources.ApplyResources(this.textBoxUserName, "textBoxUserName");
            this.textBoxUserName.Name = "textBoxUserName";
            // 
            // labelPassword
            // 
            resources.ApplyResources(this.labelPassword, "labelPassword");
            this.labelPassword.Name = "labelPassword";
            // 
            // textBoxPassword
            // 
            resources.ApplyResources(this.textBoxPassword, "textBoxPassword");
            this.textBoxPassword.Name = "textBoxPassword";
            this.textBoxPassword.UseSystemPasswordChar = true;
            // 
            // labelConnectionName
            // 
            resources.ApplyResources(this.labelConnectionName, "labelConnectionName");
            this.labelConnectionName.Name = "labelConnectionName";
            // 
            // checkBoxRememberPassword
            // 
            resources.ApplyResources(this.checkBoxRememberPassword, "checkBoxRememberPassword");
            this.checkBoxRememberPassword.Name = "checkBoxRememberPassword";
            this.checkBoxRememberPassword.UseVisualStyleBackColor = true;
            // 
            // errorProviderUserName
            // 
            this.errorProviderUserName.ContainerControl = this;
            // 
            // buttonOK
            // 
            resources.ApplyResources(this.buttonOK, "buttonOK");
            this.buttonOK.Name = "buttonOK";
            this.buttonOK.UseVisualStyleBackColor = true;
            this.buttonOK.Click += new System.EventHandler(this.buttonOK_Click);
            // 
            // buttonCancel
            // 
            resources.ApplyResources(this.buttonCancel, "buttonCancel");
            this.buttonCancel.CausesValidation = false;
            this.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.buttonCancel.Name = "buttonCancel";
            this.buttonCancel.UseVisualStyleBackColor = true;
            this.buttonCancel.Click += new System.EventHandler(this.buttonCancel_Click);
            // 
            // errorProviderPassword
            // 
            this.errorProviderPassword.ContainerControl = this;
            // 
            // radioButtonWindowsAuth
            // 
            resources.ApplyResources(this.radioButtonWindowsAuth, "radioButtonWindowsAuth");
            this.radioButtonWindowsAuth.Name = "radioButtonWindowsAuth";
            this.radioButtonWindowsAuth.TabStop = true;
            this.radioButtonWindowsAuth.UseVisualStyleBackColor = true;
            this.radioButtonWindowsAuth.CheckedChanged += new System.EventHandler(this.radioButtonWindowsAuth_CheckedChanged);
            // 
            // radioButtonArcSDELogin
            // 
            resources.ApplyResources(this.radioButtonArcSDELogin, "radioButtonArcSDELogin");
            this.radioButtonArcSDELogin.Name = "radioButtonArcSDELogin";
            this.radioButtonArcSDELogin.TabStop = true;
            this.radioButtonArcSDELogin.UseVisualStyleBackColor = true;
            this.radioButtonArcSDELogin.CheckedChanged += new System.EventHandler(this.radioButtonArcSDE_CheckedChanged);
            // 
            // ArcSDEConnectionLoginForm
            // 
            this.AcceptButton = this.buttonOK;
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.buttonCancel;
            this.Controls.Add(this.radioButtonArcSDELogin);
            this.Controls.Add(this.radioButtonWindowsAuth);
            this.Controls.Add(this.buttonCancel);
            this.Controls.Add(this.buttonOK);
            this.Controls.Add(this.checkBoxRememberPassword);
            this.Controls.Add(this.labelConnectionName);
            this.Controls.Add(this.textBoxPassword);
            this.Controls.Add(this.labelPassword);
            this.Controls.Add(this.textBoxUserName);
            this.Controls.Add(this.labelUserName);
            this.Controls.Add(this.labelEnterCredentials);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ArcSDEConnectionLoginForm";
            ((System.ComponentModel.ISupportInitialize)(this.errorProviderUserName)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.errorProviderPassword)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
		#endregion

		public string ConnectionName
		{
			set
			{
				labelConnectionName.Text = value;
			}
			get
			{
				return labelConnectionName.Text;
			}
		}

		public string UserName
		{
			set
			{
				textBoxUserName.Text = value;
			}
			get
			{
				// Trimmed, so a name of only spaces counts as empty in EnableControls; "  bob " is
				// returned as "bob".
				return textBoxUserName.Text.Trim();
			}
		}

		public string Password
		{
			set
			{
				textBoxPassword.Text = value;
			}
			get
			{
				// Leading and trailing spaces are dropped from the password as well.
				return textBoxPassword.Text.Trim();
			}
		}

		public bool RememberPassword
		{
			set
			{
				checkBoxRememberPassword.Checked = value;
			}
			get
			{
				return checkBoxRememberPassword.Checked;
			}
		}

		public bool RequireUserName
		{
			get
			{
				return _bRequireUserName;
			}
			set
			{
				_bRequireUserName = value;
				// Re-evaluates the OK button at once so the new rule takes effect without waiting
				// for typing.
				EnableControls();
			}
		}

		public bool RequirePassword
		{
			get
			{
				return _bRequirePassword;
			}
			set
			{
				_bRequirePassword = value;
				// Requiring a password also requires a user name; setting this to false leaves
				// RequireUserName as it was.
				if ( value == true )
                {
					_bRequireUserName = value;
                }
				EnableControls();
			}
		}

		public bool RememberPasswordEnabled
		{
			get
			{
				return _bRememberPasswordEnabled;
			}
			set
			{
				_bRememberPasswordEnabled = value;
				EnableControls();
			}
		}

		public bool WindowsAuthentication
		{
			set
			{
				if( value == true)
                {
					radioButtonWindowsAuth.Checked = true;
                }
				else
                {
					radioButtonArcSDELogin.Checked = true;
                }
				// Called explicitly because checking a radio button that is already checked raises
				// no CheckedChanged.
				EnableControls();
			}

			get
			{
				return radioButtonWindowsAuth.Checked;
			}
		}

		/// <summary>
		/// FdoValidateArcSDECredentials runs its connection test only while this is true.
		/// </summary>
		public bool ValidateConnection
		{
			get
			{
				return _bValidateConnection;
			}
			set
			{
				_bValidateConnection = value;
			}
		}

		public delegate void ValidateCredentialsEventHandler( object sender, ValidateCredentialsEventArgs e );
		/// <summary>
		/// Passed to ValidateCredentials subscribers; Cancel starts false and a subscriber sets it
		/// to keep the dialog open.
		/// </summary>
		public class ValidateCredentialsEventArgs : EventArgs
		{
			// Attributes

			private bool _Cancel;

			// Methods
			public ValidateCredentialsEventArgs()
			{
				_Cancel = false;
			}

			public bool Cancel
			{
				get
				{
					return _Cancel;
				}
				set
				{
					_Cancel = value;
				}
			}
		}

		/// <summary>
		/// Raised by OnOk when the user accepts the dialog.
		/// </summary>
		public event ValidateCredentialsEventHandler ValidateCredentials;

		/// <summary>
		/// The ResourceManager is created on the first call and reused afterwards; the credential
		/// validator also reads its messages through this method.
		/// </summary>
		public string GetStringResource( string key )
		{
			if ( _ResourceMgr == null )
            {
				_ResourceMgr = new System.Resources.ResourceManager( "Autodesk.Gis.Map.UI.AcMapManagedUIFormsControl", GetType().Assembly );
            }
			return _ResourceMgr.GetString( key );
		}

		/// <summary>
		/// Defaults every flag to true: both fields required, remember-password allowed, connection
		/// validated.
		/// </summary>
		protected void Initialize()
		{
			// Member data
			_bRequireUserName = true;
			_bRequirePassword = true;
			_bRememberPasswordEnabled = true;
			_bValidateConnection = true;

			// Controls
			errorProviderUserName.SetIconAlignment( labelUserName, ErrorIconAlignment.MiddleRight );
			errorProviderUserName.SetIconPadding( labelUserName, 2 );

			errorProviderPassword.SetIconAlignment( labelPassword, ErrorIconAlignment.MiddleRight );
			errorProviderPassword.SetIconPadding( labelPassword, 2 );

			// Event handlers
			textBoxUserName.TextChanged += new System.EventHandler( Controls_TextChanged );
			// Both boxes share one handler so the OK button follows each keystroke.
			textBoxPassword.TextChanged += new System.EventHandler( Controls_TextChanged );

			// Validating runs when focus leaves a box; the Cancel button has CausesValidation off,
			// so moving to it shows no error.
			textBoxUserName.Validating += new System.ComponentModel.CancelEventHandler( textBoxUserName_Validating );
			textBoxUserName.Validated += new System.EventHandler( textBoxUserName_Validated );

			textBoxPassword.Validating += new System.ComponentModel.CancelEventHandler( textBoxPassword_Validating );
			textBoxPassword.Validated += new System.EventHandler( textBoxPassword_Validated );
		}

		/// <summary>
		/// Example: ArcSDE login selected, RequirePassword true and password "   "; Password trims
		/// to "", so OK is disabled. Under Windows authentication both checks are skipped, OK is
		/// enabled and the credential inputs are disabled.
		/// </summary>
		protected void EnableControls()
		{
			bool bEnableOK = true;

			// User name
			if ( radioButtonArcSDELogin.Checked &&
				RequireUserName &&
				string.IsNullOrEmpty(UserName) )
            {
				bEnableOK = false;
            }
				
			// Password
			if ( radioButtonArcSDELogin.Checked &&
				RequirePassword &&
				string.IsNullOrEmpty(Password) )
            {
				bEnableOK = false;
            }

			buttonOK.Enabled = bEnableOK;

			textBoxPassword.Enabled = radioButtonArcSDELogin.Checked;
			textBoxUserName.Enabled = radioButtonArcSDELogin.Checked;
			// Remember-password is usable only for ArcSDE login and only while
			// RememberPasswordEnabled is true.
			checkBoxRememberPassword.Enabled = radioButtonArcSDELogin.Checked && RememberPasswordEnabled;
		}

		protected virtual void OnOk( EventArgs e )
		{
			bool bOkay = true;
			try
			{
				ArcSDEConnectionLoginForm.ValidateCredentialsEventArgs args = 
                    new ArcSDEConnectionLoginForm.ValidateCredentialsEventArgs();
				// With no subscriber the event is null and this call throws
				// NullReferenceException, which the catch below swallows, leaving bOkay true so
				// the dialog closes with OK.
				this.ValidateCredentials( this, args );
				if ( args.Cancel == true )
                {
					bOkay = false;
                }
			}

			catch ( System.NullReferenceException )
			{
			}

			if (bOkay)
            {
				DialogResult = DialogResult.OK;
            }
			else
            {
				// The OK button has no DialogResult of its own, so None keeps the dialog open.
				DialogResult = DialogResult.None;
            }
		}

		/// <summary>
		/// Sets Cancel explicitly, which closes the modal dialog.
		/// </summary>
		protected virtual void OnCancel( EventArgs e )
		{
			DialogResult = DialogResult.Cancel;
		}

		// UI Event handlers
		protected void Controls_TextChanged( System.Object sender, System.EventArgs e )
		{
			EnableControls();
		}

		/// <summary>
		/// Never sets e.Cancel, so focus can always leave the box; an empty requirement failure
		/// only shows the error icon, and an empty string clears it.
		/// </summary>
		protected void textBoxUserName_Validating(Object sender, System.ComponentModel.CancelEventArgs e )
		{
			string strUserName = textBoxUserName.Text.Trim();
			if (( RequireUserName == true ) &&
				( strUserName.Length < 1 ))
			{
				errorProviderUserName.SetError( textBoxUserName, GetStringResource("ArcSDEConnectionLoginForm.UserName.Required") );
			}
			else
			{
				errorProviderUserName.SetError( textBoxUserName, string.Empty );
			}
		}

		/// <summary>
		/// Runs after a successful Validating to refresh the OK button.
		/// </summary>
		protected void textBoxUserName_Validated( System.Object sender, System.EventArgs e )
		{
			EnableControls();
		}

		/// <summary>
		/// Same rule as the user name check, applied to the password and its own error provider.
		/// </summary>
		protected void textBoxPassword_Validating(Object sender, System.ComponentModel.CancelEventArgs e )
		{
			string strPassword = textBoxPassword.Text.Trim();
			if (( RequirePassword == true ) &&
				( strPassword.Length < 1))
			{
				errorProviderPassword.SetError( textBoxPassword, GetStringResource("ArcSDEConnectionLoginForm.Password.Required") );
			}
			else
			{
				errorProviderPassword.SetError(textBoxPassword, string.Empty);
			}
		}

		protected void textBoxPassword_Validated(System.Object sender, System.EventArgs e)
		{
			EnableControls();
		}

		protected void buttonOK_Click(System.Object sender, System.EventArgs e)
		{
			OnOk( e );
		}

		protected void buttonCancel_Click(System.Object sender, System.EventArgs e)
		{
			OnCancel( e );
		}

		private void radioButtonWindowsAuth_CheckedChanged(object sender, System.EventArgs e)
		{
			EnableControls();
		}

		private void radioButtonArcSDE_CheckedChanged(object sender, System.EventArgs e)
		{
			EnableControls();
		}

		// Clean up any resources being used.
		protected override void Dispose( bool disposing )
		{
			// components owns the two error providers created in InitializeComponent, so they are
			// disposed with the form.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		// Required designer variable.
		private System.ComponentModel.IContainer components;

		// Attributes

		// Control backing attributes
		protected bool _bRequireUserName;
		protected bool _bRequirePassword;
		/// <summary>
		/// When false, the remember-password box stays disabled even for ArcSDE login.
		/// </summary>
		protected bool _bRememberPasswordEnabled;
		protected bool _bValidateConnection;

		/// <summary>
		/// Stays null until GetStringResource is first called.
		/// </summary>
		protected System.Resources.ResourceManager _ResourceMgr;

		// Windows Generated forms code
		private System.Windows.Forms.Label labelEnterCredentials;
		private System.Windows.Forms.Label labelUserName;
		private System.Windows.Forms.TextBox textBoxUserName;
		private System.Windows.Forms.Label labelPassword;
		private System.Windows.Forms.TextBox textBoxPassword;
		private System.Windows.Forms.Label labelConnectionName;
		private System.Windows.Forms.CheckBox checkBoxRememberPassword;
		private System.Windows.Forms.ErrorProvider errorProviderUserName;
		private System.Windows.Forms.Button buttonCancel;
		private System.Windows.Forms.Button buttonOK;
		private System.Windows.Forms.ErrorProvider errorProviderPassword;
		private System.Windows.Forms.RadioButton radioButtonWindowsAuth;
		private System.Windows.Forms.RadioButton radioButtonArcSDELogin;
	}
}
