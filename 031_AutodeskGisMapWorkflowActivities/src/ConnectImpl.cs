/*
 * Connects a workflow to a data store by turning connection parameters into a feature source
 * resource and testing it. ConnectImpl.Execute holds the common path: it may prompt for missing
 * login details, flattens the parameter table into key/value pairs, writes a feature source
 * definition to the resource service under a document lock, then tests the connection and records
 * the resource id or deletes the resource and throws. The SDF, SHP and generic subclasses fill
 * ConnectionParameters and choose the resource id before calling the base Execute, and also supply
 * validation rules and verb display names. InitializeContext must run before Execute, since
 * Execute uses the feature service it fetches.
 */
using System;
using System.Collections;
using System.Text;
using System.Diagnostics;

using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.Gis.Map.Platform;
using Autodesk.Gis.Map.Platform.Utils;
using Autodesk.Gis.Map.Workflow.ComponentModel;
using Autodesk.Gis.Map.Workflow.Resource;


using OSGeo.MapGuide;

namespace Autodesk.Gis.Map.Workflow.Activities
{
    /// <summary>
    /// Strategy object owned by a ConnectToFdoDataStore activity; subclasses differ in where
    /// parameters come from and how the resource id is named.
    /// </summary>
    abstract class ConnectImpl
    {
        #region Fields
        /// <summary>
        /// Set only by InitializeContext; null until then, and the connection test in Execute
        /// dereferences it.
        /// </summary>
        protected AcMapFeatureService featureService;
        protected ConnectToFdoDataStore activity;
        /// <summary>
        /// Parameter name to value; values are read as strings when the definition is built.
        /// </summary>
        private Hashtable connectionParameters = new Hashtable();
        /// <summary>
        /// Holds the feature source resource id as a string after a successful Execute; unchanged
        /// when the connection fails.
        /// </summary>
        private string id;
        #endregion

        #region Properties
        public Hashtable ConnectionParameters
        {
            get
            {
                return connectionParameters;
            }
            set
            {
                connectionParameters = value;
            }
        }

        public string Id
        {
            get { return id; }
            set { id = value; }
        }
        #endregion

        #region Constructors
        public ConnectImpl(ConnectToFdoDataStore activity)
        {
            this.activity = activity;
        }
        #endregion

        #region Methods
        public virtual void InitializeContext()
        {
            featureService = AcMapServiceFactory.GetService(MgServiceType.FeatureService) as AcMapFeatureService;
        }

        public virtual void InitializeValidation(ActivityValidationInfo validationInfo)
        {
        }

        public virtual string GenerateDisplayNameForVerbs(string title)
        {
            return title;
        }

        /// <summary>
        /// The double indent sets these messages two levels deeper than the surrounding trace
        /// output, prefixed with the activity name.
        /// </summary>
        protected virtual void WriteTrace(string message)
        {
            Trace.Indent();
            Trace.Indent();
            Trace.WriteLine(activity.Name + ": " + message);
            Trace.Unindent();
            Trace.Unindent();
        }

        /// <summary>
        /// Each subclass names the library resource that the feature source definition is written
        /// to.
        /// </summary>
        protected abstract string GetResourceId();

        public virtual void Execute()
        {
            MgResourceIdentifier fsId = null;

            // make sure parameters are present to connect to; if not prompt user and get some
            if (!activity.PromptAtRuntime && connectionParameters.Count > 0 && activity.NeedLoginInfo && !connectionParameters.Contains("Password"))
            {
                System.Drawing.Point location = System.Drawing.Point.Empty;
                if (MapSequence.ActivityDesignerLocations.ContainsKey(activity.Name))
                {
                    location = MapSequence.ActivityDesignerLocations[activity.Name];
                }

                activity.DisplayInputEditor(location);

                // retrieve connection parameter again
                connectionParameters = activity.ConnectionParameters;
            }

            if (connectionParameters.Count > 0)
            {
                // Two slots per parameter, key then value. With File and ReadOnly set this gives {
                // "File", path, "ReadOnly", "True" }.
                string[] ps = new string[connectionParameters.Count * 2];
                int i = 0;
                foreach (string key in connectionParameters.Keys)
                {
                    string val = connectionParameters[key] as string;
                    if (key == "File")
                    {
                        // expand any environment variables in the filename at this stage
                        val = Environment.ExpandEnvironmentVariables(val);
                    }

                    // "@RememberPassword" is excluded from the connection string: neither its key
                    // nor its value is written, and i does not advance, so only trailing slots stay
                    // null.
                    if (key != "@RememberPassword")
                    {
                        ps[i] = key;
                        ps[i + 1] = val;
                        i = i + 2;
                    }
                }

                WriteTrace("Creating feature source definition");
                // Writing the resource requires a locked document, so there must be an active one.
                Document doc = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument;
                if (null == doc)
                {
                    throw new ApplicationException(LocalizedStrings.GetString("NoMDIDocToLock"));
                }

                using (DocumentLock dl = doc.LockDocument())
                {
                    // generate the feature source definition with specified connection parameters
                    string fsdef = Util.CreateFeatureSourceDefinition(activity.ProviderName, ps);

                    // create the feature source on the server
                    if (!string.IsNullOrEmpty(fsdef))
                    {
                        fsId = new MgResourceIdentifier(GetResourceId());
                        byte[] data = Util.StringToBytes(fsdef);
                        MgByteSource bs = new MgByteSource(data, data.Length);
                        Util.ResourceService.SetResource(fsId, bs.GetReader(), null);

                        WriteTrace("Created feature source definition");
                        Trace.Unindent();
                    }
                }
                // The connection counts only if a definition was written and the feature service
                // accepts it.
                bool gotConnection = (null != fsId && featureService.TestConnection(fsId));

                if (gotConnection)
                {
                    WriteTrace("Connected to " + fsId.Name);
                    // Recording the id lets later activities refer to the created feature source.
                    this.Id = fsId.ToString();
                }
                else
                {
                    // On failure the created resource is removed before the exception, so no
                    // unusable feature source is left behind.
                    if (Util.ResourceService.ResourceExists(fsId))
                    {
                        Util.ResourceService.DeleteResource(fsId);
                    }

                    throw new ApplicationException(LocalizedStrings.GetString("FailedToConnectToFDODataStore"));
                }
            }
        }
        #endregion
    }

    /// <summary>
    /// Connects to a single SDF file, passing the file path and its read-only state as parameters.
    /// </summary>
    internal class SDFConnectImpl : ConnectImpl
    {
        #region Fields
        /// <summary>
        /// Per-instance number for generated ids, used only when no file name is set.
        /// </summary>
        int counter;
        #endregion

        #region Constructors
        public SDFConnectImpl(ConnectToFdoDataStore activity)
            : base(activity)
        {
        }
        #endregion

        protected override string GetResourceId()
        {
            string fileName = Environment.ExpandEnvironmentVariables(activity.FileName);
            if (!string.IsNullOrEmpty(fileName))
            {
                return Util.ToUniqueResourceId(new System.IO.FileInfo(fileName));
            }
            else
            {
                return "Library://SDF" + (++counter) + ".FeatureSource";
            }
        }

        #region Methods
        public override void InitializeContext()
        {
            base.InitializeContext();
        }

        public override void InitializeValidation(ActivityValidationInfo validationInfo)
        {
            // Replaces any inherited requirements so only FileName is required for SDF.
            validationInfo.RequiredProperties.Clear();

            ActivityValidationItems required = new ActivityValidationItems();
            required.Items.Add(new ActivityValidationItem("FileName", typeof(string), LocalizedStrings.GetString("SDFSourceNotSet")));

            validationInfo.RequiredProperties.Add(required);
        }

        public override string GenerateDisplayNameForVerbs(string title)
        {
            string displayName = title;
            string fileName = activity.FileName;
            if (!string.IsNullOrEmpty(fileName))
            {
                System.IO.FileInfo file = new System.IO.FileInfo(fileName);
                // For example title "Connect" and path "C:\data\roads.sdf" format with
                // "roads.sdf", the file name without folders.
                displayName = string.Format(LocalizedStrings.GetString("ConnectSDFNewDisplayName"), title, file.Name);
            }

            return displayName;
        }

        public override void Execute()
        {
            // Environment variables are expanded before the emptiness check, and the expanded path
            // is what gets stored.
            string filename = Environment.ExpandEnvironmentVariables(activity.FileName);
            if (string.IsNullOrEmpty(filename))
            {
                throw new ApplicationException(LocalizedStrings.GetString("SDFSourceNotSet"));
            }
            // Starting from an empty table keeps parameters from earlier runs out of the
            // definition.
            this.ConnectionParameters.Clear();

            // The file's read-only state is passed through so the connection's ReadOnly setting
            // matches the file.
            bool readOnly = Utility.IsFileReadOnly(filename);
            this.ConnectionParameters.Add("File", filename);
            this.ConnectionParameters.Add("ReadOnly", readOnly.ToString());

            base.Execute();
        }
        #endregion
    }

    /// <summary>
    /// Connects to a shape file or to a folder of them, passed through the DefaultFileLocation
    /// parameter.
    /// </summary>
    internal class SHPConnectImpl : ConnectImpl
    {
        #region Fields
        int counter;
        #endregion

        #region Constructors
        public SHPConnectImpl(ConnectToFdoDataStore activity)
            : base(activity)
        {
        }
        #endregion

        protected override string GetResourceId()
        {
            string fileName = Environment.ExpandEnvironmentVariables(activity.FileName);
            if (!string.IsNullOrEmpty(fileName))
            {
                // A path naming an existing folder is turned into an id from the folder, anything
                // else is treated as a file.
                if (System.IO.Directory.Exists(fileName))
                {
                    return Util.ToUniqueResourceId(new System.IO.DirectoryInfo(fileName));
                }
                else
                {
                    return Util.ToUniqueResourceId(new System.IO.FileInfo(fileName));
                }
            }
            else
            {
                return "Library://SHP" + (++counter) + ".FeatureSource";
            }
        }

        #region Methods
        public override void InitializeValidation(ActivityValidationInfo validationInfo)
        {
            validationInfo.RequiredProperties.Clear();

            ActivityValidationItems required = new ActivityValidationItems();
            required.Items.Add(new ActivityValidationItem("FileName", typeof(string), LocalizedStrings.GetString("SHPSourceFileOrFolderNameEmpty")));

            validationInfo.RequiredProperties.Add(required);
        }

        public override string GenerateDisplayNameForVerbs(string title)
        {
            StringBuilder displayName = new StringBuilder(title);
            string fileName = activity.FileName;
            if (!string.IsNullOrEmpty(fileName))
            {
                // Folders show their full path, files only their name, each after the localized
                // word "for".
                if (System.IO.Directory.Exists(fileName))
                {
                    System.IO.DirectoryInfo dir = new System.IO.DirectoryInfo(fileName);
                    displayName.Append(" " + LocalizedStrings.GetString("for") + " " + dir.FullName);
                }
                else
                {
                    System.IO.FileInfo file = new System.IO.FileInfo(fileName);
                    displayName.Append(" " + LocalizedStrings.GetString("for") + " " + file.Name);
                }
            }

            return displayName.ToString();
        }

        public override void Execute()
        {
            string filename = Environment.ExpandEnvironmentVariables(activity.FileName);
            if (string.IsNullOrEmpty(filename))
            {
                throw new ApplicationException(LocalizedStrings.GetString("SourceFileAndFolderNameEmpty"));
            }
            this.ConnectionParameters.Clear();

            // One parameter is enough here: the file or folder path, after expansion.
            this.ConnectionParameters["DefaultFileLocation"] = filename;

            base.Execute();
        }
        #endregion
    }

    internal class GenericConnectImpl : ConnectImpl
    {
        #region Constructors
        public GenericConnectImpl(ConnectToFdoDataStore activity)
            : base(activity)
        {
        }
        #endregion

        protected override string GetResourceId()
        {
            string[] provider = activity.ProviderName.Split('.');
            string id = "Library://" + provider[1] + ".FeatureSource";
            return Util.GenerateUniqueResId(id);
        }

        #region Methods
        public override void Execute()
        {
            this.ConnectionParameters.Clear();
            // The activity's own table becomes the parameter set, so whatever the user entered is
            // passed to the provider unchanged.
            this.ConnectionParameters = activity.ConnectionParameters;

            base.Execute();
        }

        public override void InitializeValidation(ActivityValidationInfo validationInfo)
        {
            validationInfo.RequiredProperties.Clear();

            ActivityValidationItems required = new ActivityValidationItems();
            // For generic providers the whole parameter table is the required input.
            required.Items.Add(new ActivityValidationItem("ConnectionParameters", typeof(Hashtable), LocalizedStrings.GetString("ConnectionParametersNotSet")));

            validationInfo.RequiredProperties.Add(required);
        }
        #endregion
    }
}
