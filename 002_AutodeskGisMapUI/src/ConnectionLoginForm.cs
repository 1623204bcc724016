using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.Resources;

namespace Autodesk.Gis.Map.UI
{
    public partial class ConnectionLoginForm : Form
    {
        /// <summary>
        /// Event arguments passed when attempting to validate the credentials.
        /// </summary>
        public class ValidateCredentialsEventArgs : EventArgs
        {
            private bool _Cancel;

            /// <summary>
            /// Default constructor
            /// </summary>
            public ValidateCredentialsEventArgs() 
            { 
                _Cancel = false;
            }

            /// <summary>
            /// Set whether validating the credentials failed.
            /// </summary>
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
        /// Handler for event passed when attempting to validate credentials.
        /// </summary>
        public delegate void ValidateCredentialsEventHandler(object sender, ValidateCredentialsEventArgs e);

        /// <summary>
        /// Occurs when attempting to validate credentials.
        /// </summary>
        public event ValidateCredentialsEventHandler ValidateCredentials;

        protected bool _bRequireUserName;
        protected bool _bRequirePassword;
        protected bool _bRememberPasswordEnabled;
        protected bool _bValidateConnection;
        protected ResourceManager _ResourceMgr;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="strConnectionName">Name of the feature data store connection.</param>
        /// <param name="strUserName">User name required to access connection.</param> 
        /// <param name="strPassword">Password required to access connection.</param> 
        /// <param name="bRememberPassword">Save password if connected to protected connection.</param>
        /// <param name="bValidateConnection">Validate user credentials when Ok button is selected.</param>
        public ConnectionLoginForm(string strConnectionName, 
                                   string strUserName, 
                                   string strPassword, 
                                   bool bRememberPassword,
                                   bool bValidateConnection)
        {
            bool bSuccess = false;
            try
            {
                // If any setup step throws, the finally block disposes the partly built form
                // before the exception leaves the constructor.
                InitializeComponent();
                // Initialize sets every Require flag to true and hooks the text events, so it has
                // to run before the fields are filled and EnableControls is called.
                Initialize();

                this.labelConnectionName.Text = strConnectionName;
                this.textBoxUserName.Text = strUserName;
                this.textBoxPassword.Text = strPassword;
                this.checkBoxRememberPassword.Checked = bRememberPassword;
                this._bValidateConnection = bValidateConnection;
                this.EnableControls();

                bSuccess = true;
            }
            finally
            {
                if (!bSuccess)
                    Dispose();
            }
        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="strConnectionName">Name of the feature data store connection.</param>
        /// <param name="strUserName">User name required to access connection.</param> 
        /// <param name="strPassword">Password required to access connection.</param> 
        /// <param name="bRememberPassword">Save password if connected to protected connection.</param>
        public ConnectionLoginForm(string strConnectionName, 
                                   string strUserName, 
                                   string strPassword, 
                                   bool bRememberPassword)
        {
            bool bSuccess = false;
            try
            {
                InitializeComponent();
                Initialize();

                this.labelConnectionName.Text = strConnectionName;
                this.textBoxUserName.Text = strUserName;
                this.textBoxPassword.Text = strPassword;
                this.checkBoxRememberPassword.Checked = bRememberPassword;
                // This overload always validates the credentials when OK is pressed.
                this._bValidateConnection = true;
                this.EnableControls();

                bSuccess = true;
            }
            finally
            {
                if (!bSuccess)
                    Dispose();
            }
        }

        /// <summary>
        /// Construtor
        /// </summary>
        public ConnectionLoginForm()
        {
            bool bSuccess = false;
            try
            {
                InitializeComponent();
                Initialize();
                // With no credentials supplied, OK starts out disabled because both user name and
                // password are required by default.
                this.EnableControls();

                bSuccess = true;
            }
            finally
            {
                if (!bSuccess)
                    Dispose();
            }
        }

        /// <summary>
        /// The name of the connection 
        /// </summary>
        public string ConnectionName
        {
            set 
            { 
                this.labelConnectionName.Text = value; 
            }
            get 
            { 
                return this.labelConnectionName.Text; 
            }
        }

        /// <summary>
        /// The user name required to access the feature data store connection.
        /// </summary>
        public string UserName
        {
            set 
            { 
                this.textBoxUserName.Text = value; 
            }
            get 
            { 
                // The value is trimmed, so leading and trailing spaces never reach the caller, and
                // a name made only of spaces counts as empty.
                return this.textBoxUserName.Text.Trim(); 
            }
        }

        /// <summary>
        /// The password required to access the feature data store connection.
        /// </summary>
        public string Password
        {
            set 
            { 
                this.textBoxPassword.Text = value; 
            }
            get 
            { 
                // The password is trimmed as well, so a password with deliberate outer spaces
                // comes back without them.
                return this.textBoxPassword.Text.Trim(); 
            }
        }

        /// <summary>
        /// Set the checkbox for saving the user name and password.
        /// </summary>
        public bool RememberPassword
        {
            set 
            { 
                this.checkBoxRememberPassword.Checked = value; 
            }
            get 
            { 
                return this.checkBoxRememberPassword.Checked; 
            }
        }

        /// <summary>
        /// Require a user name to be entered when Ok button is selected.
        /// </summary>
        public bool RequireUserName
        {
            get
            {
                return this._bRequireUserName;
            }
            set
            {
                this._bRequireUserName = value;
                // The OK button's enabled state is recomputed right away so it follows the new
                // rule.
                this.EnableControls();
            }
        }

        /// <summary>
        /// Require a password to be entered when Ok button is selected.
        /// </summary>
        public bool RequirePassword
        {
            get
            {
                return this._bRequirePassword;
            }
            set
            {
                this._bRequirePassword = value;

                // Requiring a password also forces the user name to be required. Setting this to
                // false leaves RequireUserName as it is.
                if (value)
                    this._bRequireUserName = value;

                this.EnableControls();
            }
        }

        /// <summary>
        /// Enable user to select whether the user name and password will be saved.
        /// </summary>
        public bool RememberPasswordEnabled
        {
            get
            {
                return this._bRememberPasswordEnabled;
            }
            set
            {
                this._bRememberPasswordEnabled = value;
                this.EnableControls();
            }
        }

        /// <summary>
        /// Sets whether credentials will be validated before returning Ok.
        /// </summary>
        public bool ValidateConnection
        {
            get
            {
                return this._bValidateConnection;
            }
            set
            {
                this._bValidateConnection = value;
            }
        }

        protected void raise_ValidateCredentials(object value0, ValidateCredentialsEventArgs value1)
        {
            // Copying the delegate first means a handler removed on another thread between the
            // check and the call cannot cause a null call.
            ValidateCredentialsEventHandler temp = ValidateCredentials;
            if (temp != null)
                temp(value0, value1);
        }

        /// <summary>
        /// Get a string from the resource file.
        /// </summary>
        /// <param name="key">The localized string to lookup.</param>
        /// <returns>A localized string from the resource file.</returns>
        public string GetStringResource(string key)
        {
            // The ResourceManager is created on first use and reused afterwards. GetString returns
            // null for a key it cannot find.
            if (null == _ResourceMgr)
            {
                _ResourceMgr = new ResourceManager(
                    "Autodesk.Gis.Map.UI.AcMapManagedUIFormsControl",
                    this.GetType().Assembly);
            }

            return _ResourceMgr.GetString(key);
        }

        protected void Initialize()
        {
            this._bRequireUserName = true;
            this._bRequirePassword = true;
            this._bRememberPasswordEnabled = true;
            this._bValidateConnection = true;

            // The error icons are placed next to the labels, not the text boxes, with 2 pixels of
            // padding.
            this.errorProviderUserName.SetIconAlignment(labelUserName, ErrorIconAlignment.MiddleRight);
            this.errorProviderUserName.SetIconPadding(labelUserName, 2);

            this.errorProviderPassword.SetIconAlignment(labelPassword, ErrorIconAlignment.MiddleRight);
            this.errorProviderPassword.SetIconPadding(labelPassword, 2);

            this.textBoxUserName.TextChanged += new System.EventHandler(this.Controls_TextChanged);
            this.textBoxPassword.TextChanged += new System.EventHandler(this.Controls_TextChanged);
            this.textBoxUserName.Validating += new CancelEventHandler(this.textBoxUserName_Validating);
            this.textBoxUserName.Validated += new EventHandler(this.textBoxUserName_Validated);
            this.textBoxPassword.Validating += new CancelEventHandler(this.textBoxPassword_Validating);
            this.textBoxPassword.Validated += new EventHandler(this.textBoxPassword_Validated);
        }

        protected void EnableControls()
        {
            // OK is enabled only when every required field holds non-blank text, judged on the
            // trimmed values.
            bool bEnabled = true;

            if (this.RequireUserName)
            {
                if (string.IsNullOrEmpty(this.UserName) == false)
                    bEnabled &= true;
                else
                    bEnabled &= false;
            }

            if (this.RequirePassword)
            {
                if (string.IsNullOrEmpty(this.Password) == false)
                    bEnabled &= true;
                else
                    bEnabled &= false;
            }

            this.buttonOK.Enabled = bEnabled;
            // The remember checkbox is only enabled or disabled here; its Checked value is left as
            // it is.
            this.checkBoxRememberPassword.Enabled = this._bRememberPasswordEnabled;
        }

        protected virtual void OnOk(EventArgs e)
        {
            // If no handler cancels, the result is OK, and this also holds when no handler is
            // attached.
            bool bOK = true;
            try
            {
                ValidateCredentialsEventArgs args = new ValidateCredentialsEventArgs();
                raise_ValidateCredentials(this, args);
                // A handler that sets Cancel keeps the dialog open: the OK button has no
                // DialogResult of its own, the result is set here.
                bOK &= (!args.Cancel);
            }
            catch (NullReferenceException) { }

            if (bOK)
                this.DialogResult = DialogResult.OK;
            else
                this.DialogResult = DialogResult.None;
        }

        protected virtual void OnCancel(EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
        }

        protected void Controls_TextChanged(object sender, EventArgs e)
        {
            this.EnableControls();
        }

        /// <summary>
        /// Only the error icon is set here; e.Cancel is never set, so focus can still leave an
        /// empty field.
        /// </summary>
        protected void textBoxUserName_Validating(object sender, CancelEventArgs e)
        {
            string strValue = this.textBoxUserName.Text.Trim();
            if (this.RequireUserName && strValue.Length < 1)
                this.errorProviderUserName.SetError(this.textBoxUserName, 
                    GetStringResource("ConnectionLoginForm.UserName.Required"));
            else
                this.errorProviderUserName.SetError(this.textBoxUserName, string.Empty);
        }

        protected void textBoxUserName_Validated(object sender, EventArgs e)
        {
            this.EnableControls();
        }

        protected void textBoxPassword_Validating(object sender, CancelEventArgs e)
        {
            string strValue = this.textBoxPassword.Text.Trim();
            if (this.RequirePassword && strValue.Length < 1)
                this.errorProviderPassword.SetError(this.textBoxPassword, 
                    GetStringResource("ConnectionLoginForm.Password.Required"));
            else
                this.errorProviderPassword.SetError(this.textBoxPassword, string.Empty);
        }

        protected void textBoxPassword_Validated(object sender, EventArgs e)
        {
            this.EnableControls();
        }

        protected void buttonOK_Click(object sender, EventArgs e)
        {
            OnOk(e);
        }

        protected void buttonCancel_Click(object sender, EventArgs e)
        {
            OnCancel(e);
        }

        [System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions]
        protected override void Dispose(bool b)
        {
            if (b)
            {
                try
                {
                    if (components != null)
                    {
                        components.Dispose();
                    }
                }
                finally
                {
                    base.Dispose(true);
                }
            }
            else
            {
                base.Dispose(false);
            }
        }
    }
}
