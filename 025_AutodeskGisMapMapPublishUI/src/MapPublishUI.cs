/*
 * Implements the MAPPUBLISHTOMAPGUIDE command. It checks that the active drawing is saved and
 * unchanged, then shows a publish configuration dialog whose events drive the rest. The
 * destination handler shows a site picker filled from registry settings and recent sites, and
 * saves them back. The publish handler shows a progress window, subscribes to publisher events (to
 * supply map name, passwords, initial view and progress, and to show results and open viewer
 * URLs), starts a background cancel watcher and calls AsyncPublish. mPublishForm,
 * mProgressIndicatorForm, mIsPublishing and mPackageSending are shared by these handlers and reset
 * in finally blocks.
 */
using System;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.Gis.Publish;

using Autodesk.Gis.Publish.UI;
using Autodesk.MapGuide.Studio.Site;
using System.Windows.Forms;
using Autodesk.AutoCAD.Windows;
using System.IO;
using Microsoft.Win32;
using System.Collections;
using System.Runtime.InteropServices;
using System.Threading;
using Autodesk.AutoCAD.ApplicationServices.Core;
using Autodesk.AutoCAD.Runtime;
using System.ComponentModel;
using System.Web;
using System.Globalization;
using System.Collections.Generic;
using System.Linq;

namespace Autodesk.Gis.Map.MapPublish.UI
{
    public class MapPublishUI
    {
		/// <summary>
		/// Keeps the Win32 ShellExecute parameter list but uses only lpFile, opening it through the
		/// shell's default handler (a URL opens in the default browser); the other arguments are
		/// ignored. It returns 33, a value above 32, which ShellExecute uses to signal success.
		/// </summary>
		static IntPtr ShellExecute(IntPtr hwnd, string lpOperation, string lpFile, string lpParameters, string lpDirectory, IntPtr nShowCmd)
		{
			try
			{
				System.Diagnostics.Process.Start(new System.Diagnostics.ProcessStartInfo(lpFile) { UseShellExecute = true });
				return (IntPtr)33;
			}
			catch (System.ComponentModel.Win32Exception)
			{
				// As the shell does, a failure is told by the result (2: no handler found), not thrown.
				return (IntPtr)2;
			}
		}


        #region Publish MapGuide

        /// <summary>
        /// Separates entries in the recent-sites registry value; ReadRecentSites and
        /// WriteRecentSites both use it, so changing it makes previously stored lists read back as
        /// a single entry.
        /// </summary>
        private const string siteSeparateString = ";";

        /// <summary>
        /// The publish dialog shown by MapPublish; handlers read its ConfigurationData and use it
        /// as the owner of child dialogs. It is null outside the dialog's lifetime, hence the null
        /// checks.
        /// </summary>
        private PublishConfigurationForm mPublishForm;
        /// <summary>
        /// Set once the publisher raises PackageSending; tells the cancel watcher to cancel the
        /// connection request rather than the publish itself.
        /// </summary>
        private bool mPackageSending;
        /// <summary>
        /// True from just before the watcher starts until the publish handler's finally block; the
        /// watcher cancels only while it is true.
        /// </summary>
        private bool mIsPublishing;
        /// <summary>
        /// Progress window of the running publish, shared by the progress handlers, the cancel
        /// watcher and PublishComplete; PublishComplete and the finally block set it to null.
        /// </summary>
        private ProgressIndicatorForm mProgressIndicatorForm;

        [CommandMethod("MapPublishCommands", "MAPPUBLISHTOMAPGUIDE", "CMDID_MAPPUBLISHTOMAPGUIDE", CommandFlags.Session)]
        public void MapPublish()
        {
            // Makes sure the static ResourceAdding filter is attached before any publish; later
            // calls do nothing.
            RegisterPublisherEvents();

            // OLDPUBLISHUI set to "yes" in any letter case selects the legacy modeless form; any
            // other value, or none, takes the dialog path.
            string publishUI = System.Environment.GetEnvironmentVariable("OLDPUBLISHUI");
            if (!string.IsNullOrEmpty(publishUI)
                    && string.Equals(publishUI, "yes", StringComparison.OrdinalIgnoreCase))
            {
                //use the old publish mapworks UI
                Window selecter = Autodesk.AutoCAD.ApplicationServices.Core.Application.MainWindow;
                // A single reused instance; it is shown only when hidden, so running the command
                // again does not show it twice. The wrapper makes the AutoCAD main window its
                // owner.
                FormMapPublish mapPublishHolder = FormMapPublish.GetInstance();

                if (!mapPublishHolder.Visible)
                {
                    mapPublishHolder.ShowInTaskbar = false;
                    mapPublishHolder.Show(new WindowWrapper(selecter.Handle));
                    mapPublishHolder.BringToFront();
                }
            }
            else
            {
                // send to MapGuide command
                string strDocumentName = string.Empty;
                Document mdiActiveDocument = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;
                if (null == mdiActiveDocument) return;
                strDocumentName = mdiActiveDocument.Name;
                // A nonzero DBMOD means the drawing has unsaved changes.
                int dbmod = Convert.ToInt32(Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable("DBMOD"));

                // Refuses to publish unless the drawing exists on disk at a path containing a
                // directory separator and has no unsaved changes. For example, a new drawing named
                // "Drawing1.dwg" fails File.Exists and has no separator, so the user sees the
                // not-saved error.
                if (string.IsNullOrEmpty(strDocumentName) || !File.Exists(strDocumentName) || !strDocumentName.Contains(Convert.ToString(Path.DirectorySeparatorChar)) || dbmod != 0)
                {
                    string info = LocalizedStrings.GetString("MapPublishUI.PublishingDocumentNotSaved");
                    MapPublishUtility.PushError(info);
                    return;
                }

                // Configured for a single file over the current connection.
                PublishConfigurationForm publishForm = new PublishConfigurationForm();
                publishForm.UseCurrentConnection = true;
                publishForm.IsMultiFileSupport = false;
                publishForm.SiteConnection = null;
                publishForm.ProductName = "Map3D";
                // Stored before the handlers are attached because they read it while the dialog is
                // open.
                mPublishForm = publishForm;
                publishForm.DestinationFolderSelecting += publishControl_onSelectDestinationFolder;
                publishForm.HelpButtonClicked += publishControl_onHelpButtonClick;
                publishForm.PublishButtonClicked += publishControl_onPublishButtonClick;

                try
                {
                    // Modal; the handlers below run while this call blocks.
                    publishForm.ShowDialog();
                }
                catch (System.Exception ex)
                {
                    HandleError(ex);
                }
                finally
                {
                    // Detaching and clearing mPublishForm in finally means the next command starts
                    // from a new form even if the dialog threw.
                    publishForm.DestinationFolderSelecting -= publishControl_onSelectDestinationFolder;
                    publishForm.HelpButtonClicked -= publishControl_onHelpButtonClick;
                    publishForm.PublishButtonClicked -= publishControl_onPublishButtonClick;

                    mPublishForm = null;
                }
            }

        }

        private void HandleError(System.Exception exc)
        {
            string str = exc.Message;
            MessageBox.Show(str);
        }

        #region Event Handlers

        /// <summary>
        /// Answers the publish form's request for a destination. It fills a
        /// SelectDestinationFolderForm from args, then overlays the stored registry settings. On
        /// any result other than Cancel, it copies connection, folder and overwrite flag back into
        /// args, marks the event Handled, and persists settings and recent sites.
        /// </summary>
        private void publishControl_onSelectDestinationFolder(object sender, PublishToolSelectDestinationArgs args)
        {
			try
			{
				//create a SelectDestinationFolderForm object 
				SelectDestinationFolderForm dialog = new SelectDestinationFolderForm();
				dialog.CurrentConnection = args.Connection;
				dialog.ShowInTaskbar = false;
				dialog.Product = LocalizedStrings.GetString("Map3D.ProductName");
				dialog.OverwriteExisting = args.OverwriteExisting;

				// if pwd is remembered, refresh connection in order to allow user reconnect to site
				dialog.IsPasswordRemembered = true;

				// An empty folder defaults to the library root.
				dialog.DestinationFolder = string.IsNullOrEmpty(args.DestinationFolder) ? "Library://" : args.DestinationFolder;
				dialog.RecentSites = null;
				dialog.HasGoButton = true;

				//restore the recent use sites and show it in the Destination Folder dialog
				ReadRecentSites();
				// The same ArrayList object is handed to the dialog and later saved by
				// WriteRecentSites, so whatever the list holds at that point is written, capped at
				// ten entries.
				dialog.RecentSites = m_recentSites;

				//restore the previous setting from registry
				ReadSettings();
				// These registry values override the remember-password and overwrite values
				// assigned from args above.
				dialog.IsPasswordRemembered = m_settings.RememberPassword;
				dialog.OverwriteExisting = m_settings.OverWriteExisting;
				// Pre-fills the login with the stored user name and password; the password is
				// empty unless remembering was on.
				dialog.SetDefaultLoginInfo(null, m_settings.UserName, m_settings.Password);

				// attach to the help button
				dialog.HelpButtonClicked += new EventHandler(selectDestFolderForm_HelpButtonClicked);

				//call the base control dialog
				DialogResult dlgResult;
				try
				{
					// Owned by the publish form so it stays above it.
					dlgResult = dialog.ShowDialog(mPublishForm);
					dialog.BringToFront();

					//if user click cancel button, nothing is   set
					if (DialogResult.Cancel != dlgResult)
					{
						//if user didn't click cancel button, save value for output
						args.Connection = dialog.CurrentConnection;
						args.DestinationFolder = dialog.DestinationFolder;
						args.OverwriteExisting = dialog.OverwriteExisting;
						args.Handled = true;

						//save the latest setting to registry
						m_settings.UserName = dialog.UserName;
						m_settings.RememberPassword = dialog.IsPasswordRemembered;
						m_settings.OverWriteExisting = dialog.OverwriteExisting; 
						// The password is replaced only when remembering is on. WriteSettings writes
						// it only in that case and clears the stored one otherwise.
						if (dialog.IsPasswordRemembered)
						{
							m_settings.Password = dialog.Password;
						}
						// Settings are written before sites; each method catches its own errors,
						// so a failure in one does not stop the other.
						WriteSettings();
						WriteRecentSites();
					}
				}
				finally 
				{
					// Detached in finally so the handler does not stay attached when ShowDialog
					// throws.
					dialog.HelpButtonClicked -= new EventHandler(selectDestFolderForm_HelpButtonClicked);
				}
			}
			catch (System.Exception exc)
			{
				//catch and display the error information
				HandleError(exc);
			}
        }

        private void selectDestFolderForm_HelpButtonClicked(object sender, System.EventArgs e)
        {
            //call help
            Autodesk.AutoCAD.ApplicationServices.Application.InvokeHelp(null, "map_select_destination_folder_dialog_box");
        }
         
        private void publishControl_onHelpButtonClick(object sender, EventArgs args)
        {
            Autodesk.AutoCAD.ApplicationServices.Application.InvokeHelp(null, "map_configure_dwg_elements"); 
        }

        /// <summary>
        /// Runs when the user publishes; it does nothing if the configuration has no DWG entries.
        /// Otherwise it shows the progress window, subscribes to publisher events, starts the
        /// cancel watcher and then calls AsyncPublish.
        /// </summary>
        private void publishControl_onPublishButtonClick(object sender, EventArgs args)
        {
            PublishConfiguration arguments = mPublishForm.ConfigurationData;
            int nLayers = arguments.DWGConfigurationCollection.Count;
            if (nLayers == 0)
            {
                return;
            }

            MapPublisher publisher = MapPublisher.Instance;
            ProgressIndicatorForm progressIndicator = new ProgressIndicatorForm();
            mProgressIndicatorForm = progressIndicator;
            try
            {
                // Preset to OK so the watcher sees Cancel only when the user cancels from the
                // progress window; PublishComplete also sets OK before closing it.
                progressIndicator.DialogResult = System.Windows.Forms.DialogResult.OK;
                progressIndicator.Show();
                progressIndicator.StartPublish(1);
                // Lets the progress window paint before publishing starts on this thread.
                System.Windows.Forms.Application.DoEvents();

                publisher.PublishProgressed += new EventHandler<PublishProgressEventArgs>(this.Publisher_PublishProgressed);
                publisher.PackageSending += new EventHandler(this.Publisher_PackageSending);
                publisher.MapNameQuerying += new EventHandler<MapNameQueryingEventArgs>(this.Publisher_MapNameQuerying);
                publisher.PublishComplete += new EventHandler<PublishCompleteEventArgs>(this.Publisher_PublishComplete);
                publisher.PasswordQuerying += new EventHandler<PasswordQueryingEventArgs>(this.Publisher_PasswordQuerying);
                publisher.InitialViewQuerying += new EventHandler<InitialViewQueryingEventArgs>(Publisher_InitialViewQuerying);

                // Set before the worker starts so the watcher sees it.
                mIsPublishing = true;
                BackgroundWorker worker = new BackgroundWorker();
                // The watcher runs on a thread-pool thread. It captures the progress window and
                // polls every 100 ms until the window is hidden or disposed. If publishing is
                // still marked as running and the window closed with Cancel, it cancels the
                // connection request during package sending, or otherwise the async publish. A
                // window closed by completion keeps OK, so nothing is cancelled.
                worker.DoWork += (sender1, e1) =>
                {
                    ProgressIndicatorForm progressIndicator1 = mProgressIndicatorForm;
                    if (null == progressIndicator1)
                        return;
                    PublishConfiguration configData = (PublishConfiguration)e1.Argument;
                    while(progressIndicator1.Visible && !progressIndicator1.IsDisposed)
                    {
                        Thread.Sleep(100);
                    }
                    if (mIsPublishing && progressIndicator1.DialogResult == System.Windows.Forms.DialogResult.Cancel)
                    {
                        if (mPackageSending)
                        {
                            configData.Connection.CancelRequest();
                        }
                        else
                        {
                            MapPublisher.Instance.CancelAsyncPublish();
                        }
                    }
                };
                // Passing the configuration gives the watcher the Connection it may need to
                // cancel.
                worker.RunWorkerAsync(arguments);

                // Call asynchronous version of Publish function
                publisher.AsyncPublish(arguments);
            }
            catch (System.Exception e)
            {
                HandleError(e);
            }
            finally
            {
                // Detaches every handler attached above, including the connection progress handler
                // PackageSending may have added, and resets the shared publish state.
                publisher.PublishProgressed -= new EventHandler<PublishProgressEventArgs>(this.Publisher_PublishProgressed);
                publisher.PackageSending -= new EventHandler(this.Publisher_PackageSending);
                publisher.MapNameQuerying -= new EventHandler<MapNameQueryingEventArgs>(this.Publisher_MapNameQuerying);
                publisher.PublishComplete -= new EventHandler<PublishCompleteEventArgs>(this.Publisher_PublishComplete);
                publisher.PasswordQuerying -= new EventHandler<PasswordQueryingEventArgs>(this.Publisher_PasswordQuerying);
                publisher.InitialViewQuerying -= new EventHandler<InitialViewQueryingEventArgs>(Publisher_InitialViewQuerying);

                if (null != mPublishForm)
                {
                    mPublishForm.ConfigurationData.Connection.Progress -= this.Connection_Progress;
                }

                mProgressIndicatorForm = null;
                mIsPublishing = false;
                mPackageSending = false;
            }
        }

        /// <summary>
        /// Switches from per-file progress to upload progress. It stops listening to
        /// PublishProgressed, routes connection Progress into the window, and sets mPackageSending
        /// so a cancel targets the connection request.
        /// </summary>
        private void Publisher_PackageSending(object sender, EventArgs e)
        {
            try
            {
                MapPublisher publisher = (MapPublisher)sender;
                publisher.PublishProgressed -= new EventHandler<PublishProgressEventArgs>(this.Publisher_PublishProgressed);
                
                if (null != mPublishForm)
                {
                    mPublishForm.ConfigurationData.Connection.Progress += new ProgressEventHandler(this.Connection_Progress);
                }

                mPackageSending = true;
            }
            catch (System.Exception ex)
            {
                HandleError(ex);
            }
        }

		private void Connection_Progress(object sender, Autodesk.MapGuide.Studio.Site.ProgressEventArgs e)
		{
            try
            {
                if (null == mProgressIndicatorForm || mProgressIndicatorForm.IsDisposed)
                    return;
                // For example, 40 fills both formatted texts with 40 as well as the bar value.
                int intCurrent = e.EstimatedPercentComplete;
                // Invoke runs SetProgress on the thread that owns the window.
                Action<int, string, string> del = new Action<int, string, string>(mProgressIndicatorForm.SetProgress);
                mProgressIndicatorForm.Invoke(del, new object[] { intCurrent, string.Format(LocalizedStrings.GetString("MapPublish.PackageSendingProgress"), intCurrent), string.Format(LocalizedStrings.GetString("MapPublish.PackageSendingProgressCaption"), intCurrent) });
                System.Windows.Forms.Application.DoEvents();
            }
            catch (System.Exception ex)
            {
                HandleError(ex);
            }
		}

        private void Publisher_PublishProgressed(object s, PublishProgressEventArgs eArgs)
        {
            try
            {
                // set the progress
                // set by overall progress instead of single dwg progress
                if (null != mProgressIndicatorForm && !mProgressIndicatorForm.IsDisposed)
                {
                    // Reports file 0 of 1 with the current file's percentage, matching the
                    // single-file configuration set in MapPublish.
                    mProgressIndicatorForm.SetPublishProgress(0, 1, eArgs.PercentInCurrentFile);

                    System.Windows.Forms.Application.DoEvents();
                }
            }
            catch (System.Exception ex)
            {
                HandleError(ex);
            }
        }

        private void Publisher_MapNameQuerying(object sender, MapNameQueryingEventArgs e)
        {
            //get the publish specific map name
            try
            {
                // Supplies the current map name only if it matches one of the publisher's
                // candidates, ignoring case; otherwise the event stays unhandled.
                string currentMapName = MapPublishUtility.GetCurrentMapName();

                // check if the map name exists
                bool exists = e.NameList.Any(mapName => string.Equals(currentMapName, mapName, StringComparison.OrdinalIgnoreCase));

                if (exists)
                {
                    e.MapName = currentMapName;
                    e.Handled = true;
                }
            }
            catch (System.Exception exc)
            {
                HandleError(exc);
                
            }
        }

        private void Publisher_PasswordQuerying(object sender, PasswordQueryingEventArgs e)
        {
            try
            {
                //get the password for the feature source resources
                string resourceId = e.ResourceId;
                // A null or empty password leaves the event unhandled.
                string pwd = MapPublishUtility.GetPassword(resourceId);

                if (!string.IsNullOrEmpty(pwd))
                {
                    //handles the event
                    e.Password = pwd;
                    e.Handled = true;
                }
            }
            catch (System.Exception exc)
            {
                HandleError(exc);
            }
        }

        //query the initial view of map
        private void Publisher_InitialViewQuerying(object sender, InitialViewQueryingEventArgs e)
        {
            try
            {
                // Stay 0 if GetCurrentViewCenter does not change them.
                double centerX = 0.0;
                double centerY = 0.0;

                //set the initial view specified in ACAD map, get the center and scale
                MapPublishUtility.GetCurrentViewCenter(ref centerX, ref centerY);
                double scale = MapPublishUtility.GetCurrentMapScale();

                e.CenterX = centerX;
                e.CenterY = centerY;
                e.Scale = scale;
                // Marked handled whenever no exception occurred, even if the values stayed at 0.
                e.Handled = true;
            }
            catch (System.Exception exc)
            {
                HandleError(exc);
            }
        }

        /// <summary>
        /// Closes the progress window with OK so the watcher ends without cancelling. It then shows
        /// the results dialog over the publish form, and if map preview was requested, opens each
        /// existing web layout or application definition from the log in the browser.
        /// </summary>
        private void Publisher_PublishComplete(object s, PublishCompleteEventArgs eArgs)
        {
            try
            {
                if (null != mProgressIndicatorForm && !mProgressIndicatorForm.IsDisposed)
                {
                    mProgressIndicatorForm.DialogResult = System.Windows.Forms.DialogResult.OK;
                    mProgressIndicatorForm.Close();
                    // Cleared so later progress events and the finally block skip the window.
                    mProgressIndicatorForm = null;
                }

                PublishLog myLogger = eArgs.Log;

                Autodesk.Gis.Publish.UI.ResultInfoDialog dialog = new Autodesk.Gis.Publish.UI.ResultInfoDialog() { Log = myLogger };
                dialog.HelpButtonClicked += new System.EventHandler(dialog_HelpButtonClicked);

				try
				{
					dialog.ShowDialog(mPublishForm);
				}
				finally
				{
					dialog.HelpButtonClicked -= new System.EventHandler(dialog_HelpButtonClicked);
				}

                if (null != mPublishForm && mPublishForm.ConfigurationData.IsMapPreviewed)
                {

                    //publisher has already generate a unique list of web layout in a  
                    //combination list
                    string siteUrl = mPublishForm.ConfigurationData.Connection.SiteUrl;
                    foreach (string resourceFullName in myLogger.WebLayoutList)
                    {
                        //one of the web layout names, get the type
                        ResourceInfo webInfo = mPublishForm.ConfigurationData.Connection.NewResourceInfo(resourceFullName);
                        // Encoded because a resource id contains ':' and '/' characters, which
                        // would break the query string.
                        string wlNameEncoded = System.Web.HttpUtility.UrlEncode(resourceFullName);

                        if (webInfo.Exists)
                        {
                            string viewerPath = webInfo.ResourceType == ResourceType.WebLayout ? "mapviewerajax/" : webInfo.ResourceType == ResourceType.ApplicationDefinition ? "fusion/templates/mapguide/slate/index.html" : string.Empty;
                            string publishedURL = string.Format("{0}/{1}?{2}={3}&LOCALE={4}", siteUrl, viewerPath, webInfo.ResourceType.ToString().ToUpper(), wlNameEncoded, System.Globalization.CultureInfo.CurrentCulture.TwoLetterISOLanguageName);
                            ShellExecute((IntPtr)0, "open", publishedURL, null, null, (IntPtr)1);
                        }
                    }
                }
            }
            catch (System.Exception exc)
            {
                HandleError(exc);
            }
        }

        private void dialog_HelpButtonClicked(object sender, System.EventArgs e)
        {
            //call help
            Autodesk.AutoCAD.ApplicationServices.Application.InvokeHelp(null, "map_publish_to_im_server_results_dialog_box");
        }

        #endregion
        #region setting read and write functions
        /// <summary>
        /// Static, so the values live across instances; ReadSettings loads them and WriteSettings
        /// saves them.
        /// </summary>
        private static PublishSettings m_settings = new PublishSettings();
        /// <summary>
        /// All publish settings and recent sites live as values under this one per-user key.
        /// </summary>
        static string keyName = "HKEY_CURRENT_USER\\Software\\Classes\\CLSID\\{9AADF8AD-2DFA-43D2-B855-94A62C692AEB}";
        static string valueNameSave = ("MgPublishSave");
        static string valueNameName = ("MgPublishName");
        static string valueNamePassWord = ("MgPublishData");
        static string valueNameOverWrite = ("MgPublishOverWriteExisting");
        static string valueNameSites = ("MgPublishSites");
        /// <summary>
        /// Caps only what WriteRecentSites stores; reading has no cap.
        /// </summary>
        static int maxSiteCount = 10;
        /// <summary>
        /// Rebuilt from the registry on each ReadRecentSites call.
        /// </summary>
        private ArrayList m_recentSites;

        private void ReadSettings()
        {
            try
            {
                // Missing values fall back to the given defaults. If the key itself is missing,
                // GetValue returns null, which Convert turns into false or an empty string.
                m_settings.OverWriteExisting = Convert.ToBoolean(Registry.GetValue(keyName, valueNameOverWrite, false));
                m_settings.RememberPassword = Convert.ToBoolean(Registry.GetValue(keyName, valueNameSave, false));
                m_settings.UserName = Convert.ToString(Registry.GetValue(keyName, valueNameName, string.Empty));
                if (m_settings.RememberPassword)
                {
                    string encryptPassword = Convert.ToString(Registry.GetValue(keyName, valueNamePassWord, string.Empty));
                    // Decrypted only when remembering is on; otherwise Password is cleared.
                    m_settings.Password = Cryptography.Decrypt(encryptPassword);
                }
                else
                {
                    m_settings.Password = string.Empty;
                }
            }
            catch (System.Exception exc)
            {
                MessageBox.Show(exc.Message);
            }
        }

        private void WriteSettings()
        {
            try
            {
                if (null == m_settings)
                    return;
                // SetValue creates the key if needed; booleans are stored as the text "True" or
                // "False", which Convert.ToBoolean reads back.
                Registry.SetValue(keyName, valueNameOverWrite, m_settings.OverWriteExisting);
                Registry.SetValue(keyName, valueNameSave, m_settings.RememberPassword);
                Registry.SetValue(keyName, valueNameName, m_settings.UserName);
                if (m_settings.RememberPassword)
                {
                    string encryptPassword = Cryptography.Encrypt(m_settings.Password);
                    Registry.SetValue(keyName, valueNamePassWord, encryptPassword);
                }
                else
                {
                    // Turning remembering off clears any stored password.
                    Registry.SetValue(keyName, valueNamePassWord, string.Empty);
                }
            }
            catch (System.Exception exc)
            {
                MessageBox.Show(exc.Message);
            }
        }

        private void ReadRecentSites()
        {
            try
            {
                m_recentSites = new ArrayList();
                string strSite = Convert.ToString(Registry.GetValue(keyName, valueNameSites, string.Empty));
                if (string.IsNullOrEmpty(strSite))
                    return;

                string[] siteSplit = { siteSeparateString };
                // Empty entries from doubled separators are dropped, e.g. "a;;b" gives a and b.
                string[] sites = strSite.Split(siteSplit, StringSplitOptions.RemoveEmptyEntries);
                foreach (string site in sites)
                {
                    if(!string.IsNullOrEmpty(site))
                        m_recentSites.Add(site);
                }
            }
            catch (System.Exception exc)
            {
                MessageBox.Show(exc.Message);
            }
        }

        private void WriteRecentSites()
        {
            try
            {
                if (null == m_recentSites)
                    return;
                // For example, 12 entries keep the first 10, joined with ";".
                int count = maxSiteCount < m_recentSites.Count?maxSiteCount: m_recentSites.Count;
                List<string> selectedSites = new List<string>(count);
                for (int i = 0; i < count; ++i)
                {
                    selectedSites.Add((string)m_recentSites[i]);
                }
                string siteInfoString = String.Join(siteSeparateString, selectedSites);
                Registry.SetValue(keyName, valueNameSites, siteInfoString);
            }
            catch (System.Exception exc)
            {
                MessageBox.Show(exc.Message);
            }
        }
        #endregion

        #region Independent feature source publish

        /// <summary>
        /// Static, so registration happens once per process rather than once per instance.
        /// </summary>
        private static bool hasRegisterPublisherEvents = false;
        public static void RegisterPublisherEvents()
        {
            //only register once and for all
            if(!hasRegisterPublisherEvents)
            {
                hasRegisterPublisherEvents = true;
                MapPublisher publisher = MapPublisher.Instance;
                // The handler is static and is not detached in the shown code, so it stays
                // attached for every later publish.
                publisher.ResourceAdding += new EventHandler<ResourceAddingEventArgs>(publisher_ResourceAdding); 
            }
        }

        static void publisher_ResourceAdding(object sender, ResourceAddingEventArgs e)
        {
            string resourceType = e.ResourceType;
            string fullResourceName = string.Format("{0}.{1}", e.ResourceIdWithoutSuffix, resourceType);

            if (resourceType == "FeatureSource" && IsBMSFeatureSource(e.Content))
            {
                string out_log = LocalizedStrings.GetString("ResultLog.BMSFeatureSourceRemoved");
                e.Log.AppendEmptyLine();
                e.Log.AppendLog(string.Format(out_log, fullResourceName));
                e.CancelAdding(string.Empty);
            }
        }

        private static bool IsBMSFeatureSource(string xml)
        {
            Autodesk.Gis.ObjectModels.FeatureSource.FeatureSource fs = new Autodesk.Gis.ObjectModels.FeatureSource.FeatureSource(xml);
            // Case-sensitive substring test on the provider name.
            return fs.Provider.Contains(@"BMS");
        }
        #endregion
    }

    /// <summary>
    /// Holds the values read from and written to the registry; a new instance has both flags false
    /// and empty strings.
    /// </summary>
    class PublishSettings
    {
        public PublishSettings()
        {

        }
        public PublishSettings(bool rememberPassword, string userName, string password)
        {
            m_bRememberPassword = rememberPassword;
            m_userName = userName;
            m_password = password;
        }

        bool m_bRememberPassword;
        string m_userName = string.Empty;
        string m_password = string.Empty;
        bool m_bOverWriteExisiting;

        public bool RememberPassword
        {
            get
            {
                return m_bRememberPassword;
            }
            set
            {
                m_bRememberPassword = value;
            }
        }

        public string UserName
        {
            get
            {
                return m_userName;
            }
            set
            {
                m_userName = value;
            }
        }

        public string Password
        {
            get
            {
                return m_password;
            }
            set
            {
                m_password = value;
            }
        }

        public bool OverWriteExisting
        {
            get
            {
                return m_bOverWriteExisiting;
            }
            set
            {
                m_bOverWriteExisiting = value;
            } 
        }
    }
    #endregion
}
