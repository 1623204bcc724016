/*
 * Acts as a handler for the login dialog's ValidateCredentials event, checking the entered
 * credentials by opening an FDO connection. The handler reuses a connection supplied at
 * construction, or creates one from a provider name through the FDO connection manager. It copies
 * the stored properties into the connection, sets the user name and password properties from the
 * form (blank under Windows authentication), then calls Open. If creating or opening fails it
 * shows a message box and sets Cancel so the dialog stays open; a newly created connection that
 * opens is kept in _Connection, where Connection reads it, ReleaseConnection hands it off and
 * Dispose closes it.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;

using OSGeo.FDO;
using OSGeo.FDO.Common;
using OSGeo.FDO.Connections;
using OSGeo.FDO.ClientServices;

using Autodesk.Gis.Map.UI;

namespace Autodesk.Gis.Map.UI
{
    public class FdoValidateArcSDECredentials : IDisposable
    {
        // Attributes
        protected IConnection _Connection;
        protected string _ProviderName;
        protected string _UserNamePropertyName;
        protected string _PasswordPropertyName;
        /// <summary>
        /// Each value is cast to string when copied into the connection, so values must be strings.
        /// </summary>
        protected IDictionary _ConnectionProperties;

        /// <summary>
        /// Validates against an existing connection; the provider name stays empty.
        /// </summary>
        public FdoValidateArcSDECredentials(
            IConnection Connection,
            string UserNamePropertyName,
            string PasswordPropertyName,
            IDictionary ConnectionProperties
        )
        {
            _ProviderName = String.Empty;
            _UserNamePropertyName = UserNamePropertyName;
            _PasswordPropertyName = PasswordPropertyName;
            _Connection = Connection;
            _ConnectionProperties = ConnectionProperties;
		}

		/// <summary>
		/// The connection is created on each validation until one opens successfully.
		/// </summary>
		public FdoValidateArcSDECredentials(
			string ProviderName,
			string UserNamePropertyName,
			string PasswordPropertyName,
            IDictionary ConnectionProperties
		)
		{
			_Connection = null; 
			_ProviderName = ProviderName;
            _UserNamePropertyName = UserNamePropertyName;
			_PasswordPropertyName = PasswordPropertyName;
			_ConnectionProperties = ConnectionProperties;
		}

		/// <summary>
		/// With empty property names the handler does nothing, so the dialog is accepted without a
		/// connection test.
		/// </summary>
		public FdoValidateArcSDECredentials()
		{
			_Connection = null;
			_ProviderName = string.Empty;
            _UserNamePropertyName = string.Empty;
            _PasswordPropertyName = string.Empty;
			_ConnectionProperties = new Hashtable();
		}

		public void FdoValidateArcSDECredentialsEventHandler(object sender, ArcSDEConnectionLoginForm.ValidateCredentialsEventArgs e)
		{
			bool bValidateConnection = true;
			ArcSDEConnectionLoginForm frmLogin = null;

			try
			{
				// Attempt to cast the sender as the login form.     
				frmLogin = (ArcSDEConnectionLoginForm) sender;                
			}
			catch (InvalidCastException)
			{
				// A sender of another type stops debug builds here; otherwise the handler returns
				// without touching Cancel.
				System.Diagnostics.Debug.Assert(false);
			}

			if ( frmLogin != null )
			{
				// With neither a provider nor a connection there is nothing to test, and Cancel
				// stays false.
				if (string.IsNullOrEmpty(_ProviderName) && _Connection == null)
				{
				}
				else
				{
	
					// Skipped when either property name is empty or when the form's
					// ValidateConnection is false.
					if (!string.IsNullOrEmpty(_UserNamePropertyName) &&
						!string.IsNullOrEmpty(_PasswordPropertyName) &&
						frmLogin.ValidateConnection == bValidateConnection )
					{
						System.Exception xe = null;
						IConnection conn = _Connection;
						try
						{
							IConnectionManager connMgr = FeatureAccessManager.GetConnectionManager();
							// Only in provider-name mode; the new connection is not stored until
							// it opens.
							if (conn == null)
							{
								conn = connMgr.CreateConnection(_ProviderName);
							}

							if ( conn != null ) 
							{ 
								IConnectionPropertyDictionary dict = conn.ConnectionInfo.ConnectionProperties;
								// Stored properties are applied first so that the user name and
								// password set below override any entries with the same names.
								foreach(string key in _ConnectionProperties.Keys)
								{
									dict.SetProperty(key, (string)_ConnectionProperties[key]);
								}
        
								string szUserName;
								// Windows authentication sends empty credentials.
								if (frmLogin.WindowsAuthentication == true)
								{
									szUserName = "";
								}
								else
								{
									szUserName = frmLogin.UserName;
								}
								dict.SetProperty(_UserNamePropertyName, szUserName);

								string szPassword;
								if (frmLogin.WindowsAuthentication == true)
								{
									szPassword = "";
								}
								else
								{
									szPassword = frmLogin.Password;
								}
								dict.SetProperty(_PasswordPropertyName, szPassword);
							}
						}
			
						catch (OSGeo.FDO.Common.Exception fdoEx)
						{
							xe = fdoEx;
						}

						// A null connection means CreateConnection returned null or threw an FDO
						// exception, which xe then holds for the message.
						if (conn == null )
						{
							// Cannot create the connection... likely the provider is not installed or available.
							ShowLoginFailedForm(
                                frmLogin.GetStringResource("ConnectionLoginForm.Login.Failed.Caption"),
							    frmLogin.GetStringResource("FdoValidateCredentials.CreateProviderConnection.Failed"),
							    xe
                            );

							e.Cancel = true;
						}
						else
						{
							// Validate the connection
							bool bValidateConnectionResult = false;
							try
							{
								// The using block restores the cursor even when Open throws.
								using(WaitCursor wc = new WaitCursor())
                                {
									ConnectionState cs = conn.Open();

									// A pending state counts as success just like an open one.
									if( (ConnectionState.ConnectionState_Pending == cs) ||
										(ConnectionState.ConnectionState_Open == cs))
									{
										// A supplied connection is already in _Connection; only a
										// newly created one is stored.
										if (_Connection == null)
                                        {
											_Connection = conn;
                                        }

										bValidateConnectionResult = true;
									}
								}
							}
							catch(OSGeo.FDO.Common.Exception fdoEx)
							{
								xe = fdoEx;
							}

							if ( ! bValidateConnectionResult )
							{
								ShowLoginFailedForm(
                                    frmLogin.GetStringResource("ConnectionLoginForm.Login.Failed.Caption"),
								    frmLogin.GetStringResource("FdoValidateCredentials.CredentialsInvalid"),
                                    xe
                                );

								e.Cancel = true;
							}
						}
					}
				}
			}
		}

        public IConnection Connection
        {
            get
            {
                return _Connection;
            }
        }

        /// <summary>
        /// Clears the field so Dispose will not close the returned connection; the caller takes it
        /// over, and a second read returns null.
        /// </summary>
        public IConnection ReleaseConnection
        {
            get
            {
                IConnection conn = _Connection;
                _Connection = null;
                return conn;
            }
        }

		public string ProviderName
		{
			get
			{
				return _ProviderName;
			}
		}

		public string UserNamePropertyName
		{
			get
			{
				return _UserNamePropertyName;
			}
		}

		public string PasswordPropertyName
		{
			get
			{
				return _PasswordPropertyName;
			}
		}

		public IDictionary ConnectionProperties
		{
			get
			{
				return _ConnectionProperties;
			}
		}

		/// <summary>
		/// Example: an exception "A" with inner exception "B" builds "\nA\nB", so the box shows
		/// errorMessage, a newline, then those lines. Nothing is shown when the caption or the
		/// final message is empty; the method is virtual, so a subclass can override how failures
		/// are reported.
		/// </summary>
		public virtual void ShowLoginFailedForm(
            string caption,
            string errorMessage,
            System.Exception errorException
        )
        {
			string errorFdoMessage = null;

			if (errorException != null )
			{
				do
				{
					if (string.IsNullOrEmpty(errorException.Message) == false)
					{
						errorFdoMessage += "\n" + errorException.Message;
					}

					errorException = errorException.InnerException;
				}
				while (errorException != null);
			}

            string szMsg = errorMessage;
            if ( string.IsNullOrEmpty(errorFdoMessage) == false )
            {
                szMsg = errorMessage + "\n" + errorFdoMessage;
            }

			if ( string.IsNullOrEmpty(caption) == false &&
				string.IsNullOrEmpty(szMsg) == false )
			{
				System.Windows.Forms.MessageBox.Show(szMsg, caption );
			}
		}

		// Dispose
		protected virtual void Dispose(bool disposing)
		{
			if(disposing)
			{
				IConnection disposingConnection = _Connection;
				if(disposingConnection != null)
				{
					disposingConnection.Close();
					_Connection = null;
				}
			}
		}

		#region IDisposable Members

		public void Dispose()
		{
			Dispose(true);
			GC.SuppressFinalize( this );
		}

		#endregion
	}
}
