// Stand-in for the COM API of the other CAD system (Bentley.Interop.MicroStationDGN) that the export
// uses to write DGN files: an application with a workspace of configuration variables, design files
// opened from a drawing file and saved as a DGN file, and model attachments. Only the members the
// parts call; a saved design file is a plain text file naming its format and its source.
using System;
using System.Collections.Generic;
using System.IO;

namespace Bentley.Interop.MicroStationDGN
{
    public enum MsdV7Action { msdV7ActionAsk = 0, msdV7ActionReadOnly = 1, msdV7ActionUpgradeToV8 = 2, msdV7ActionWorkmode = 3 }
    public enum MsdDesignFileFormat { msdDesignFileFormatUnknown = 0, msdDesignFileFormatV7 = 1, msdDesignFileFormatV8 = 2, msdDesignFileFormatDWG = 3 }

    public class Application
    {
        public bool Visible { get; set; }
        public Workspace ActiveWorkspace { get; } = new Workspace();
        public DesignFile ActiveDesignFile { get; private set; }
        public ModelReference ActiveModelReference => ActiveDesignFile?.DefaultModelReference;
        /// <summary>Values set through SetCExpressionValue, by expression.</summary>
        public Dictionary<string, object> CExpressions { get; } = new Dictionary<string, object>();

        public DesignFile CreateDesignFile(string seedFile, string fileName, bool open)
        {
            File.WriteAllText(fileName, "DGN " + MsdDesignFileFormat.msdDesignFileFormatV8 + Environment.NewLine + "seed: " + seedFile + Environment.NewLine);
            var file = new DesignFile(this, fileName);
            if (open) ActiveDesignFile = file;
            return file;
        }
        public DesignFile OpenDesignFile(string fileName, bool readOnly, MsdV7Action v7Action)
        {
            if (!File.Exists(fileName)) throw new FileNotFoundException(fileName);
            return ActiveDesignFile = new DesignFile(this, fileName) { ReadOnly = readOnly };
        }
        public void SetCExpressionValue(string expression, object value, string applicationName) => CExpressions[expression] = value;
        public void Quit() { ActiveDesignFile = null; }
    }

    public class Workspace
    {
        private readonly Dictionary<string, string> variables = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        public string ConfigurationVariableValue(string name, bool expand) => variables.TryGetValue(name, out var v) ? v : "";
        public void AddConfigurationVariable(string name, string value) => variables[name] = value;
        public bool IsConfigurationVariableDefined(string name) => variables.ContainsKey(name);
    }

    public class DesignFile
    {
        private readonly Application app;
        internal DesignFile(Application app, string fullName) { this.app = app; FullName = fullName; DefaultModelReference = new ModelReference(); }
        public string FullName { get; }
        public bool ReadOnly { get; internal set; }
        public ModelReference DefaultModelReference { get; }
        /// <summary>Writes the design file under a new name: its format, the seed and settings in force and the source's content.</summary>
        public void SaveAs(string newFileName, bool overwrite, MsdDesignFileFormat format)
        {
            if (File.Exists(newFileName) && !overwrite) throw new IOException(newFileName);
            var lines = new List<string> { "DGN " + format, "source: " + FullName, "seed: " + app.ActiveWorkspace.ConfigurationVariableValue("MS_TRANSEED", true) };
            lines.AddRange(File.ReadAllLines(FullName));
            File.WriteAllLines(newFileName, lines);
        }
    }

    public class ModelReference
    {
        public Attachments Attachments { get; } = new Attachments();
    }

    public class Attachments : List<Attachment>
    {
        public Attachment AddCoincident(string fileName, string modelName, string logicalName, string description, bool displayImmediately)
        {
            var a = new Attachment { DesignFileName = fileName, LogicalName = logicalName };
            Add(a);
            return a;
        }
        public new void Remove(Attachment attachment) => base.Remove(attachment);
    }

    public class Attachment
    {
        public string DesignFileName { get; set; }
        public string LogicalName { get; set; }
    }
}
