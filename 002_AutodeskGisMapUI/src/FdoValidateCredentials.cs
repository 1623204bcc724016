/*
 * Checks credentials typed into a ConnectionLoginForm by opening an FDO connection with them.
 * FdoValidateCredentialsEventHandler is subscribed to the form's ValidateCredentials event. It
 * uses the held connection or creates one from the provider name, then copies the stored
 * properties plus the form's user name and password into it and calls Open. On failure it shows a
 * message box and sets Cancel so the dialog stays open. A connection it creates and opens is kept
 * for Connection or ReleaseConnection, and Dispose closes whatever is still held.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using System.Diagnostics;
using OSGeo.FDO.Connections;
using OSGeo.FDO;
using OSGeo.FDO.ClientServices;

namespace Autodesk.Gis.Map.UI
{
    public class FdoValidateCredentials : IDisposable
    {
        /// <summary>
        /// Null means the handler creates a connection from _ProviderName; it is set afterwards
        /// only if that new connection opens.
        /// </summary>
        protected IConnection _Connection;
        protected string _ProviderName;
        protected string _UserNamePropertyName;
        protected string _PasswordPropertyName;
        /// <summary>
        /// Each value is cast to string when applied, so a non-string value throws
        /// InvalidCastException in the handler.
        /// </summary>
        protected IDictionary _ConnectionProperties;

        public FdoValidateCredentials(IConnection Connection,
                                      string UserNamePropertyName,
                                      string PasswordPropertyName,
                                      IDictionary ConnectionProperties)
        {
            _ProviderName = string.Empty;
            _UserNamePropertyName = UserNamePropertyName;
            _PasswordPropertyName = PasswordPropertyName;
            _Connection = Connection;
            _ConnectionProperties = ConnectionProperties;
        }

        public FdoValidateCredentials(string ProviderName,
                                     string UserNamePropertyName,
                                     string PasswordPropertyName,
                                     IDictionary ConnectionProperties)
        {
            _Connection = null;
            _ProviderName = ProviderName;
            _UserNamePropertyName = UserNamePropertyName;
            _PasswordPropertyName = PasswordPropertyName;
            _ConnectionProperties = ConnectionProperties;
        }

        public FdoValidateCredentials()
        {
            _Connection = null;
            _ProviderName = string.Empty;
            _UserNamePropertyName = string.Empty;
            _PasswordPropertyName = string.Empty;
            _ConnectionProperties = new Hashtable();
        }

        public void FdoValidateCredentialsEventHandler(object sender, 
            ConnectionLoginForm.ValidateCredentialsEventArgs e)
        {
            ConnectionLoginForm frm = null;
            try
            {
                // A sender that is not the form asserts in debug builds and returns with Cancel
                // still false, so the dialog accepts.
                frm = (ConnectionLoginForm)sender;
            }
            catch (InvalidCastException)
            {
                Debug.Assert(false);
                return;
            }

            // Validation is skipped in four cases, leaving Cancel false so OnOk closes with OK: no
            // provider name and no connection, a missing user-name property name, a missing
            // password property name, or ValidateConnection turned off on the form.
            if ((string.IsNullOrEmpty(this._ProviderName) && (null == _Connection)) ||
                (string.IsNullOrEmpty(this._UserNamePropertyName)) ||
                (string.IsNullOrEmpty(this._PasswordPropertyName)) ||
                (frm.ValidateConnection == false))
                return;

            OSGeo.FDO.Connections.IConnection conn = null;
            OSGeo.FDO.Common.Exception exception = null;

            conn = _Connection;
            try
            {
                IConnectionManager connectionManager = FeatureAccessManager.GetConnectionManager();

                if (null == conn)
                {
                    conn = connectionManager.CreateConnection(this
                        ._ProviderName);
                }

                if (conn != null)
                {
                    IConnectionPropertyDictionary dict = conn.ConnectionInfo.
                        ConnectionProperties;
                    // Stored properties go in first so the form's user name and password overwrite
                    // any entry with the same property name.
                    foreach (string key in _ConnectionProperties.Keys)
                    {
                        dict.SetProperty(key, (string)_ConnectionProperties[key]);
                    }

                    dict.SetProperty(_UserNamePropertyName, frm.UserName);
                    dict.SetProperty(_PasswordPropertyName, frm.Password);
                }
            }
            catch (OSGeo.FDO.Common.Exception ex)
            {
                exception = ex;
            }

            // Reached when creation returned null or threw an FDO exception; exception may be null
            // here, and ShowLoginFailedForm then shows only the resource message.
            if (null == conn)
            {
                ShowLoginFailedForm(
                   frm.GetStringResource("ConnectionLoginForm.Login.Failed.Caption"), 
                   frm.GetStringResource("FdoValidateCredentials.CreateProviderConnection.Failed"), exception);
                e.Cancel = true;
                return;
            }

            bool bConnectionTestedOK = false;
            try
            {
                using (WaitCursor waitCursor = new WaitCursor())
                {
                    ConnectionState connectionState = conn.Open();
                    // A Pending state counts as success as well as Open.
                    if ((ConnectionState.ConnectionState_Pending == connectionState) ||
                        (ConnectionState.ConnectionState_Open == connectionState))
                    {
                        // A caller-supplied connection already sits in _Connection, so only a
                        // newly created one is stored.
                        if (null == _Connection)
                        {
                            _Connection = conn;
                        }

                        bConnectionTestedOK = true;
                    }
                }
            }
            catch (OSGeo.FDO.Common.Exception ex)
            {
                exception = ex;
            }

            if (!bConnectionTestedOK)
            {
                ShowLoginFailedForm(
                   frm.GetStringResource("ConnectionLoginForm.Login.Failed.Caption"),
                   frm.GetStringResource("FdoValidateCredentials.CredentialsInvalid"), exception);
                e.Cancel = true;
            }
        }

        public IConnection Connection { get { return _Connection; } }

        /// <summary>
        /// Returns the held connection and clears the field, handing ownership to the caller so
        /// Dispose will not close it; a second read returns null.
        /// </summary>
        public IConnection ReleaseConnection
        {
            get
            {
                OSGeo.FDO.Connections.IConnection conn = _Connection;
                _Connection = null;
                return conn;
            }
        }

        public string ProviderName { get { return _ProviderName; } }
        public string UserNamePropertyName { get { return _UserNamePropertyName; } }
        public string PasswordPropertyName { get { return _PasswordPropertyName; } }
        public IDictionary ConnectionProperties { 
			get { return _ConnectionProperties; } 
		}

        public virtual void ShowLoginFailedForm(string caption, string errorMessage, Exception errorException)
        {
            string errorDetailMessage = null;
            if (errorException != null)
            {
                // Walks the InnerException chain, skipping empty messages: outer "A" with inner
                // "B" gives "\nA\nB", so the final text is errorMessage, a blank line, then "A"
                // and "B" on separate lines.
                do
                {
                    if (!string.IsNullOrEmpty(errorException.Message))
                        errorDetailMessage += "\n" + errorException.Message;
                    errorException = errorException.InnerException;
                } while (errorException != null);
            }

            string message = errorMessage;
            if (!string.IsNullOrEmpty(errorDetailMessage))
                message = errorMessage + "\n" + errorDetailMessage;

            // No box appears when the caption is empty, for example if the resource lookup finds
            // no string.
            if (!string.IsNullOrEmpty(caption) && !string.IsNullOrEmpty(message))
                MessageBox.Show(message, caption);
        }

        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (_Connection != null)
                {
                    // A caller-supplied connection is closed here too unless it was taken through
                    // ReleaseConnection first.
                    _Connection.Close();
                    _Connection = null;
                }
            }
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
    }
}
