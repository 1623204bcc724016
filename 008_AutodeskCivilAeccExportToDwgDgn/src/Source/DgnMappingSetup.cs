using System;
using System.Collections.Generic;
using System.IO;

namespace Autodesk.Civil.AeccExportToDwgDgn.Source
{
    /// <summary>
    /// A mapping setup of the DGN settings file: its name and the color book colors it maps to color
    /// indexes, keyed "book|:color".
    /// </summary>
    public class DgnMappingSetup
    {
        public string Name { get; set; }
        public Dictionary<string, string> DwgToDgnColors { get; } = new Dictionary<string, string>();
    }

    /// <summary>
    /// The DGN settings file (dgnsetups.ini, Utils.GetDgnMappingFilePath): every section but
    /// [EXPORTSECTION] and [IMPORTSECTION] is a mapping setup; its "book|:color=index" lines map colors.
    /// Read afresh on each use, since the export rewrites the file.
    /// </summary>
    public class DgnSetupsIniFile
    {
        public readonly List<DgnMappingSetup> _dgnMappingSetups = new List<DgnMappingSetup>();

        public static DgnSetupsIniFile GlobalDgnSetupsIniFile
        {
            get { return new DgnSetupsIniFile(Utils.GetDgnMappingFilePath()); }
        }

        public DgnSetupsIniFile(string iniFile)
        {
            DgnMappingSetup current = null;
            if (File.Exists(iniFile))
            {
                foreach (string rawLine in File.ReadAllLines(iniFile))
                {
                    string line = rawLine.Trim();
                    if (line.StartsWith("[") && line.EndsWith("]"))
                    {
                        string name = line.Substring(1, line.Length - 2);
                        current = null;
                        if (name != "EXPORTSECTION" && name != "IMPORTSECTION")
                        {
                            current = new DgnMappingSetup { Name = name };
                            _dgnMappingSetups.Add(current);
                        }
                        continue;
                    }
                    int idx = line.IndexOf('=');
                    if (current != null && idx > 0 && line.Contains("|:"))
                    {
                        current.DwgToDgnColors[line.Substring(0, idx).Trim()] = line.Substring(idx + 1).Trim();
                    }
                }
            }
            if (_dgnMappingSetups.Count == 0)
            {
                _dgnMappingSetups.Add(new DgnMappingSetup { Name = Properties.Resources.DGNMappingSetupStandard });
            }
        }
    }
}
