using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Diagnostics;

using OSGeo.FDO;
using OSGeo.FDO.Connections;
using OSGeo.FDO.ClientServices;

using OSGeo.FDO.Common;

using SQLServerSpatialConnectionLoginForm = Autodesk.Gis.Map.UI.SQLServerSpatialConnectionLoginForm;

namespace Autodesk.Gis.Map.UI
{
    /// <summary>
    /// This class helps with handling the credentials for SQLServerSpatial providers. Most of
    /// the provider information (like server, database etc) is specified as part of
    /// connection string, but the username and password should be provided by the user.
    /// The FdoValidateSQLServerSpatialCredentials object can be used in the 
    /// SQLServerSpatialConnectionLoginForm's ValidateCredentials event to ensure that the
    /// username and password are valid. If the username and password are successfully
    /// validated the FDO connection will be kept opened by the 
    /// FdoValidateSQLServerSpatialCredentials object and the ReleaseConnection method can 
    /// be used to get access to this connection after the login operation. If the validation
    /// fails however an error message is displayed and the SQLServerSpatialConnectionLoginForm 
    /// user interface will be kept open so that user can retry. 
    /// The ConnectionProperties property specifies set of additional connection properties 
    /// that should be set on the connection before the user names and passwords are set. Example
    /// of such connection properties are the SampleConnectionStrings (which can be found on 
    /// the SQLServerSpatial "Create Connection" page) MaxConnectionTimeout and ConnectionTimeout, 
    /// which can influence the server login timeout.
    /// </summary>
    public class FdoValidateSQLServerSpatialCredentials : IDisposable
    {
        protected IConnection _Connection;					// the FDO connection, can be specified to be associated with the object
        protected string _ProviderName;						// the provider name, can be set in case the connection is not available

        protected string _UserNamePropertyName;				// the FDO connection property name for user name
        protected string _PasswordPropertyName;				// the FDO connection property name for password

        protected IDictionary _ConnectionProperties;		// connection properties which should be set when the connection is opened

        /// <summary>
        /// Wraps a caller-supplied connection and leaves the provider name empty, so the handler
        /// acts only while Connection is non-null. ConnectionProperties must not be null, since the
        /// handler enumerates it.
        /// </summary>
        public FdoValidateSQLServerSpatialCredentials(IConnection Connection, string UserNamePropertyName, string PasswordPropertyName, IDictionary ConnectionProperties)
        {
            _ProviderName = string.Empty;                               // no provider name

            _UserNamePropertyName = UserNamePropertyName;
            _PasswordPropertyName = PasswordPropertyName;

            _Connection = Connection;
            _ConnectionProperties = ConnectionProperties;
        }

        /// <summary>
        /// No connection exists yet, so each validation creates a new one from ProviderName until
        /// one opens. ConnectionProperties must not be null.
        /// </summary>
        public FdoValidateSQLServerSpatialCredentials( string ProviderName, string UserNamePropertyName, string PasswordPropertyName, IDictionary ConnectionProperties )
        {
            _ProviderName = ProviderName;

            _UserNamePropertyName = UserNamePropertyName;
            _PasswordPropertyName = PasswordPropertyName;

            _Connection = null;
            _ConnectionProperties = ConnectionProperties;
        }

        /// <summary>
        /// Both property names stay empty, so the handler returns without validating unless a
        /// derived class sets the protected fields.
        /// </summary>
        public FdoValidateSQLServerSpatialCredentials()
        {
            _Connection = null;                                     // no connection
            _ProviderName = string.Empty;                           // no provider name

            _UserNamePropertyName = string.Empty;
            _PasswordPropertyName = string.Empty;

            _ConnectionProperties = new Hashtable();
        }

        /// <summary>
        /// Intended for the login form's ValidateCredentials event. Setting e.Cancel keeps the form
        /// open for another try. On success the opened connection is kept in _Connection.
        /// </summary>
        public void FdoValidateCredentialsEventHandler(Object sender, SQLServerSpatialConnectionLoginForm.ValidateCredentialsEventArgs e)
        {
            SQLServerSpatialConnectionLoginForm LoginForm = null;               // see if this was login form
            try
            {
                // A direct cast throws InvalidCastException for any other sender type, which is
                // turned into an early return below.
                LoginForm = (SQLServerSpatialConnectionLoginForm) sender;       // this object is the looging form
            }
            catch (InvalidCastException)
            {
                Debug.Assert( false, "sender is not SQLServerSpatialConnectionLoginForm" );
                return;
            }

            // Validation needs either a provider name or a connection, plus both property names.
            if ((string.IsNullOrEmpty(_ProviderName) && _Connection == null) ||
                (string.IsNullOrEmpty(_UserNamePropertyName) || string.IsNullOrEmpty(_PasswordPropertyName)))
                return;                                                         // nothing to do
            
            OSGeo.FDO.Common.Exception exception = null;
            // Work on a local copy so that a newly created connection only reaches the field once
            // it has opened.
            IConnection Connection = _Connection;			// ivar cache	
            try
            {
                IConnectionManager conman = FeatureAccessManager.GetConnectionManager();
                if (Connection == null)
                    Connection = conman.CreateConnection(_ProviderName);

                if (Connection != null)
                {
                    IConnectionPropertyDictionary properties = Connection.ConnectionInfo.ConnectionProperties;

                    // Extra properties go on before the user name and password. Every key and
                    // value must be a string, or the cast throws InvalidCastException, which is
                    // not caught here.
                    IEnumerator e1 = _ConnectionProperties.Keys.GetEnumerator();
                    while (e1.MoveNext())
                    {
                        string key = (string)(e1.Current);
                        properties.SetProperty( key, (string) _ConnectionProperties[key] );
                    }

                    string UserName;
                    string Password;
                    // With Windows authentication the typed user name and password are ignored.
                    if (LoginForm.WindowsAuthentication)
                    {
                        UserName = "";                  // must be empty to use win32 authentication   
                        Password = "";                  // must be empty to use win32 authentication 
                    }
                    else
                    {
                        UserName = LoginForm.UserName;
                        Password = LoginForm.Password;
                    }

                    properties.SetProperty(_UserNamePropertyName, UserName);
                    properties.SetProperty(_PasswordPropertyName, Password);
                }
            }
            catch (OSGeo.FDO.Common.Exception ex)
            {
                exception = ex;
            }

            // report a failure of test connection creation
            if (Connection == null)
            {
                // Reached when no connection was supplied and the provider could not create one.
                // The exception may be null here.
                ShowLoginFailedForm(LoginForm.GetStringResource("ConnectionLoginForm.Login.Failed.Caption"),
                                    LoginForm.GetStringResource("FdoValidateCredentials.CreateProviderConnection.Failed"),
                                    exception);

                // Cancelling the event keeps the login form open so the user can retry.
                e.Cancel = true;
                return;
            }

            // execute the creation of connection (i.e. try to log into the provider)
            bool okConnection = false;
            try
            {
                // The finally block below restores the cursor even when Open throws.
                WaitCursor WaitCursor = new WaitCursor();                       // in case of trying to connect to the database we would need to have busy cursor
                try
                {
                    ConnectionState ConnectionState = Connection.Open();
                    // A pending state counts as a successful login, just like an open one.
                    if ((ConnectionState == ConnectionState.ConnectionState_Open) ||
                        (ConnectionState == ConnectionState.ConnectionState_Pending))
                    {
                        // A supplied connection is already in the field, so only a newly created
                        // one is stored.
                        if (_Connection == null)
                            _Connection = Connection;
                        okConnection = true;
                    }
                }
                finally
                {
                    WaitCursor.Dispose();                                       // destroy the busy cursor
                }
            }
            catch (OSGeo.FDO.Common.Exception ex)
            {
                exception = ex;
            }

            // Also covers Open returning any other state without throwing, in which case the
            // exception is null and only the message is shown.
            if (!okConnection)
            {
                ShowLoginFailedForm(LoginForm.GetStringResource("ConnectionLoginForm.Login.Failed.Caption"),
                    LoginForm.GetStringResource("FdoValidateCredentials.CredentialsInvalid"),
                    exception);

                e.Cancel = true;
            }

        }

        /// <summary>
        /// Property: the FDO connection
        /// </summary>
        public IConnection Connection
        {
            get { return _Connection; }
        }

        /// <summary>
        /// Property: releases the object from the previously opened connection. The function returns the
        /// ap to the IConnection object, if it exists, and sets the ivar to NULL, so that the
        /// object destructor would not close the connection.
        /// </summary>
        public IConnection ReleaseConnection
        {
            get
            {
                // Hands ownership to the caller. Dispose will no longer close this connection.
                IConnection Ret = _Connection;
                _Connection = null;
                return Ret;
            }
        }

        /// <summary>
        /// Property: accessor of ivar
        /// </summary>
        public string ProviderName
        {
            get
            {
                return _ProviderName;
            }
        }

        /// <summary>
        /// Property: accessor of ivar
        /// </summary>
        public string UserNamePropertyName
        {
            get
            {
                return _UserNamePropertyName;
            }
        }

        /// <summary>
        /// Property: accessor of ivar
        /// </summary>
        public string PasswordPropertyName
        {
            get
            {
                return _PasswordPropertyName;
            }
        }

        /// <summary>
        /// Property: set of connection options, that should be set on the connection before the user names and
        /// passwords are specified.
        /// </summary>
        public IDictionary ConnectionProperties
        {
            get { return _ConnectionProperties; }
        }

        /// <summary>
        /// This method can be overriden to display the error message to the user. It is useful when the
        /// login has failed and we need to inform the user to try again or something. The default implementation
        /// uses a simple message box to invoke the command.
        /// </summary>
        /// <param name="caption"> the title of the message box </param>
        /// <param name="errorMessage"> the error message to display </param>
        /// <param name="errorException"> the exception to be reported to the user </param>
        public virtual void ShowLoginFailedForm(string caption, string errorMessage, System.Exception errorException)
        {
            string ExceptionMessage = null;
            if (errorException != null)
            {
                // Walks the whole inner-exception chain and skips empty messages. ExceptionMessage
                // starts as null, and null concatenates as empty text, so each message adds "\n"
                // plus its text.
                do
                {
                    if (!string.IsNullOrEmpty(errorException.Message))
                    {
                        ExceptionMessage += ("\n" + errorException.Message);             // add the next string
                    }

                    errorException = errorException.InnerException;
                }
                while (errorException != null);
            }
            
            string TheMessage = errorMessage;
            if (!string.IsNullOrEmpty(ExceptionMessage))
            {
                // Example: errorMessage "Login failed", with an outer message "A" and an inner
                // message "B", gives "Login failed\n\nA\nB".
                TheMessage = (errorMessage + "\n") + ExceptionMessage;
            }

            // No message box is shown when the caption is empty.
            if (!string.IsNullOrEmpty(caption) && !string.IsNullOrEmpty(TheMessage))
                MessageBox.Show(TheMessage, caption);                               // display the message box
        }

        /// <summary>
        /// Dispose managed resources and unmanaged resources allocated by this object. NOTE:
        /// this method is virtual, since the client code can derive from this class and
        /// can provide the implementation of FdoValidateCredentialsEventHandler
        /// </summary>
        /// <param name="disposing"> true for call from IDisposable.Dispose, otherwise
        /// false if comes from the destructor </param>
        protected virtual void Dispose(bool disposing)
        {
            // The connection is only closed on an explicit Dispose. The false path releases
            // nothing.
            if (disposing)
            {
                IConnection Connection = _Connection;
                if (Connection != null)
                {
                    Connection.Close();
                    _Connection = null;
                }
            }
        }

        #region IDisposable Members

        public void Dispose()
        {
            this.Dispose(true);
            GC.SuppressFinalize( this );							// avoid calling the destructor
        }

        #endregion
    }
}
