namespace Autodesk.Gis.Map.Survey.ImportExport
{
    /// <summary>
    /// Whether a file format is used to read survey data in or to write it out.
    /// </summary>
    public enum SvIoOperationType
    {
        Import,
        Export
    }

    /// <summary>
    /// Settings a file format carries itself; flags, so a format can support several.
    /// </summary>
    [System.Flags]
    public enum SvMeasureType
    {
        None = 0,
        Units = 1,
        CoordinateSystem = 2
    }

    /// <summary>
    /// A survey file format for import or export. A format reports what it can tell about a file
    /// (GetInfoFile) and which settings the file itself carries (SupportedMeasures).
    /// </summary>
    public abstract class SvIoFormat
    {
        private string name;
        private SvIoOperationType operationType;

        protected SvIoFormat(string name, SvIoOperationType type)
        {
            this.name = name;
            this.operationType = type;
        }

        public string Name
        {
            get { return name; }
        }

        public SvIoOperationType OperationType
        {
            get { return operationType; }
        }

        /// <summary>
        /// An object describing the file for a property view, or null when there is nothing to show.
        /// </summary>
        public virtual object GetInfoFile(string fileName)
        {
            return null;
        }

        public virtual SvMeasureType SupportedMeasures
        {
            get { return SvMeasureType.None; }
        }

        public override string ToString()
        {
            return name;
        }
    }
}
