/*
 * Drives the FDO login dialogs and their credential validators. A static constructor registers one
 * data store with a single user. The validator subclasses replace the failure message box with a
 * string the tests can read. Each test checks either which fields enable the OK button or what a
 * validator does with the entered credentials. The first test shows a real modal dialog and clicks
 * it from the dialog's own message loop, driven by a timer.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using Autodesk.Gis.Map.UI;
using OSGeo.FDO.ClientServices;
using OSGeo.FDO.Connections;
using Xunit;

// Windows Forms under Mono must not build windows on several threads at once (libgdiplus crashes),
// so the test classes of this assembly run one after another.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace CsTests
{
    public class Part002_LoginFormTests
    {
        private const string Provider = "Part002.Provider";

        /// <summary>
        /// Runs once before any test of the class, so every validator below finds the parcels store
        /// with user alice and password secret.
        /// </summary>
        static Part002_LoginFormTests()
        {
            DataStores.Create(Provider, "parcels", "alice", "secret");
        }

        /// <summary>
        /// Searches nested controls too and takes the first match; a wrong name makes the indexer
        /// throw rather than return null.
        /// </summary>
        private static T Find<T>(Form form, string name) where T : Control
        {
            return (T)form.Controls.Find(name, true)[0];
        }

        // The validator with the message box replaced by a record of what it would say.
        private class Validator : FdoValidateCredentials
        {
            public string Shown;
            /// <summary>
            /// The property names Username and Password and the DataStore entry go to the base
            /// validator. The provider defaults to the one registered above, so only the
            /// unknown-provider test passes another.
            /// </summary>
            public Validator(string provider = Provider) : base(provider, "Username", "Password", new Hashtable { { "DataStore", "parcels" } }) { }
            public override void ShowLoginFailedForm(string caption, string errorMessage, Exception errorException)
            {
                // Records caption, colon, message, slash and the exception's message, with nothing
                // after the slash when no exception is given.
                Shown = caption + ": " + errorMessage + " / " + (errorException == null ? "" : errorException.Message);
            }
        }

        private class ArcSDEValidator : FdoValidateArcSDECredentials
        {
            public string Shown;
            public ArcSDEValidator() : base(Provider, "Username", "Password", new Hashtable { { "DataStore", "parcels" } }) { }
            public override void ShowLoginFailedForm(string caption, string errorMessage, Exception errorException)
            {
                // Unlike Validator, this record leaves out the caption.
                Shown = errorMessage + " / " + (errorException == null ? "" : errorException.Message);
            }
        }

        [Fact]
        public void LoginForm_ShownUnderXvfb_RefusedLoginKeepsTheDialogOpen_ThenAcceptsRightOne()
        {
            using (Validator validator = new Validator())
            using (ConnectionLoginForm form = new ConnectionLoginForm("parcels", "alice", "", false, true))
            using (Timer next = new Timer { Interval = 200 })
            {
                form.ValidateCredentials += validator.FdoValidateCredentialsEventHandler;
                Button ok = Find<Button>(form, "buttonOK");
                bool stayedOpen = false;
                // Each click comes from the dialog's message loop, as a user's does: a refused login
                // must leave the dialog running for the next try.
                form.Shown += delegate
                {
                    form.Password = "wrong";
                    // BeginInvoke posts the click to the dialog's queue, so it runs once
                    // ShowDialog is pumping messages rather than inside the Shown handler.
                    form.BeginInvoke(new MethodInvoker(ok.PerformClick));
                    next.Start();
                };
                next.Tick += delegate
                {
                    // Stopping first makes the tick run once. The check then sees the dialog still
                    // visible and without a result after the refused try.
                    next.Stop();
                    stayedOpen = form.Visible && form.DialogResult == DialogResult.None;
                    form.Password = "secret";
                    ok.PerformClick();
                };
                // Blocks until the second, correct click closes the dialog; both handlers above
                // run inside this call.
                DialogResult result = form.ShowDialog();

                Assert.True(stayedOpen);
                // Only the refused attempt writes Shown, so it still holds that attempt's text
                // after the successful login.
                Assert.Equal("Login Failed: The user name or password is not valid. / Login failed for user 'alice'.", validator.Shown);
                Assert.Equal(DialogResult.OK, result);
                Assert.Equal(ConnectionState.ConnectionState_Open, validator.Connection.ConnectionState);
            }
        }

        [Fact]
        public void LoginForm_OkNeedsEveryRequiredField()
        {
            using (ConnectionLoginForm form = new ConnectionLoginForm())
            {
                Button ok = Find<Button>(form, "buttonOK");
                Assert.False(ok.Enabled);
                form.UserName = "alice";
                Assert.False(ok.Enabled);
                // A password of only spaces does not count as entered.
                form.Password = "   ";
                Assert.False(ok.Enabled);
                // With the password no longer required, the user name alone enables OK. Turning
                // the requirement back on with a password set and then emptying the name disables
                // it again.
                form.RequirePassword = false;
                Assert.True(ok.Enabled);
                form.Password = "secret";
                form.RequirePassword = true;
                form.UserName = "";
                Assert.False(ok.Enabled);
            }
        }

        [Fact]
        public void ArcSDELoginForm_WindowsAuthenticationNeedsNoFields()
        {
            using (ArcSDEConnectionLoginForm form = new ArcSDEConnectionLoginForm("parcels", "", "", false, false, true))
            {
                Button ok = Find<Button>(form, "buttonOK");
                Assert.False(ok.Enabled);
                // Windows authentication also disables the user name box, as the last assertion
                // checks.
                form.WindowsAuthentication = true;
                Assert.True(ok.Enabled);
                Assert.False(Find<TextBox>(form, "textBoxUserName").Enabled);
            }
        }

        [Fact]
        public void Validator_UnknownProvider_CancelsWithCreateFailure()
        {
            using (ConnectionLoginForm form = new ConnectionLoginForm("x", "alice", "secret", false, true))
            using (Validator validator = new Validator("No.Such.Provider"))
            {
                ConnectionLoginForm.ValidateCredentialsEventArgs e = new ConnectionLoginForm.ValidateCredentialsEventArgs();
                // The handler is called directly, without showing the form. The test expects the
                // failure to set Cancel and leave Connection null.
                validator.FdoValidateCredentialsEventHandler(form, e);
                Assert.True(e.Cancel);
                Assert.StartsWith("Login Failed: A connection to the provider could not be created.", validator.Shown);
                Assert.Null(validator.Connection);
            }
        }

        [Fact]
        public void ArcSDEValidator_RefusesWindowsLoginOfUnknownUser_AcceptsDatabaseLogin()
        {
            using (ArcSDEConnectionLoginForm form = new ArcSDEConnectionLoginForm("parcels", "alice", "secret", false, true, true))
            using (ArcSDEValidator validator = new ArcSDEValidator())
            {
                ArcSDEConnectionLoginForm.ValidateCredentialsEventArgs e = new ArcSDEConnectionLoginForm.ValidateCredentialsEventArgs();
                // With Windows authentication the validator logs in as Environment.UserName, who
                // is not in the store, so the refusal names that user rather than alice.
                validator.FdoValidateArcSDECredentialsEventHandler(form, e);
                Assert.True(e.Cancel);
                Assert.Equal("The user name or password is not valid. / Login failed for user '" + Environment.UserName + "'.", validator.Shown);

                form.WindowsAuthentication = false;
                // A fresh args object for the second try, since the first one already has Cancel
                // set.
                e = new ArcSDEConnectionLoginForm.ValidateCredentialsEventArgs();
                validator.FdoValidateArcSDECredentialsEventHandler(form, e);
                Assert.False(e.Cancel);
                Assert.NotNull(validator.ReleaseConnection);
            }
        }

        private class SQLServerValidator : FdoValidateSQLServerSpatialCredentials
        {
            public string Shown;
            public SQLServerValidator() : base(Provider, "Username", "Password", new Hashtable { { "DataStore", "parcels" } }) { }
            public override void ShowLoginFailedForm(string caption, string errorMessage, Exception errorException)
            {
                // Records only the exception's message, with no caption or error text.
                Shown = errorException.Message;
            }
        }

        [Fact]
        public void SQLServerSpatialValidator_RefusesWrongPassword()
        {
            using (SQLServerSpatialConnectionLoginForm form = new SQLServerSpatialConnectionLoginForm("parcels", "alice", "nope", false, false, true))
            using (SQLServerValidator validator = new SQLServerValidator())
            {
                SQLServerSpatialConnectionLoginForm.ValidateCredentialsEventArgs e = new SQLServerSpatialConnectionLoginForm.ValidateCredentialsEventArgs();
                // The radio button keeps its name while its text speaks of SQL Server; the test
                // pins the text.
                Assert.Equal("Use SQL Server authentication", Find<RadioButton>(form, "radioButtonArcSDELogin").Text);
                validator.FdoValidateCredentialsEventHandler(form, e);
                Assert.True(e.Cancel);
                Assert.Equal("Login failed for user 'alice'.", validator.Shown);
                Assert.Null(validator.Connection);
            }
        }

        [Fact]
        public void MapMgdStringUtils_AppendAddsToTheCallersString()
        {
            string s = "id";
            // The ref parameter lets the change reach s: "id" plus "3" leaves "id3" in the
            // caller's variable.
            Autodesk.Gis.Map.MapMgdStringUtils.Append(ref s, "3");
            Assert.Equal("id3", s);
        }
    }
}
