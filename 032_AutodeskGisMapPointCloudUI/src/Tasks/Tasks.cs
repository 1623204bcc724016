/*
 * Each step class here wraps one engine operation or file copy, and EngineStepTask supplies the
 * shared lifecycle that runs it. Do calls the subclass's Run synchronously and turns any exception
 * into FATAL_ERROR. It records the result and marks the step done, and GetResultCode and
 * GetStatusMessage read that state afterwards. Cancel only matters if it comes before Do. Each
 * step reads Source and writes the Output it inherits; several steps use one file for both and
 * change it in place.
 */
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Autodesk.AutoCAD.Utilities.PointCloud;
using Autodesk.Gis.Map.PointCloud.Manager;
using Autodesk.Gis.Map.PointCloud.UI.Properties;

namespace Autodesk.Gis.Map.PointCloud.UI.Tasks
{
    /// <summary>
    /// A step of a row's job that runs one engine operation to its end inside Do.
    /// </summary>
    public abstract class EngineStepTask : GenericTask
    {
        /// <summary>
        /// Starts as FATAL_ERROR, so a step that never ran does not look successful.
        /// </summary>
        private ErrCode _result = ErrCode.FATAL_ERROR;
        private bool _done;
        private bool _canceled;

        public string Source { get; set; }

        protected abstract ErrCode Run();
        protected abstract string StatusFormat { get; }

        public override ErrCode Do()
        {
            // A cancel is honoured only before Run starts. _done stays false on this path, so
            // GetResultCode afterwards still gives FATAL_ERROR; only this return value carries
            // CANCELED.
            if (_canceled)
                return _result = ErrCode.CANCELED;
            try
            {
                // Run blocks until the operation ends. Catching every exception here means the
                // caller always receives an ErrCode instead of an exception.
                _result = Run();
            }
            catch (System.Exception)
            {
                _result = ErrCode.FATAL_ERROR;
            }
            _done = true;
            return _result;
        }

        public override void Cancel()
        {
            _canceled = true;
        }

        public override ErrCode GetResultCode()
        {
            // Until Do has completed, FATAL_ERROR is reported whatever _result holds.
            return _done ? _result : ErrCode.FATAL_ERROR;
        }

        public override string GetStatusMessage()
        {
            // Once Do has finished, asking for the status raises the finished event as well as
            // building the text.
            if (_done)
                RaiseTaskFinishedEvent();
            // StatusFormat gets the percentage through {0}, and only "0" or "100" is ever passed
            // because Run reports no progress of its own.
            return string.Format(StatusFormat, _done ? "100" : "0");
        }
    }

    /// <summary>Copies a file (an indexed source, or a temporary result) to its destination.</summary>
    public class CopyTask : EngineStepTask
    {
        public CopyTask(string source, string dest) { Source = source; Output = dest; }
        protected override string StatusFormat => Resources.CopyStatus;
        protected override ErrCode Run()
        {
            // A missing source gives FILE_NOT_FOUND without touching the destination. The true
            // argument lets File.Copy overwrite an existing destination.
            if (!File.Exists(Source)) return ErrCode.FILE_NOT_FOUND;
            File.Copy(Source, Output, true);
            return ErrCode.SUCCESS;
        }
    }

    /// <summary>Imports an XYZ, LAS or indexed file into an indexed file.</summary>
    public class ImportTask : EngineStepTask
    {
        public ImportTask(string source, string dest, ushort epsgCode) { Source = source; Output = dest; EPSGCode = epsgCode; }
        public ushort EPSGCode { get; }
        protected override string StatusFormat => Resources.ImportStatus;
        protected override ErrCode Run() => PointCloudEngine.Import(Source, Output, EPSGCode);
    }

    /// <summary>Gives an indexed file the target coordinate system.</summary>
    public class CoorSysAssignerTask : EngineStepTask
    {
        /// <summary>
        /// Source and Output are the same file, so the coordinate system is assigned in place.
        /// </summary>
        public CoorSysAssignerTask(string file, ushort epsgCode) { Source = file; Output = file; EPSGCode = epsgCode; }
        public ushort EPSGCode { get; }
        protected override string StatusFormat => Resources.CSReprojectorStatus;
        protected override ErrCode Run() => PointCloudEngine.AssignCoordinateSystem(Output, EPSGCode);
    }

    /// <summary>Deletes the points the row's filters select from an indexed file.</summary>
    public class PointDeleteTask : EngineStepTask
    {
        /// <summary>
        /// The file is both source and output, so the deletion changes it in place.
        /// </summary>
        public PointDeleteTask(string file, List<SelectionDef> filter) { Source = file; Output = file; Filter = filter; }
        public List<SelectionDef> Filter { get; }
        protected override string StatusFormat => Resources.PointDeleteStatus;
        /// <summary>
        /// Only each filter's Expression reaches the engine; the Name is for display.
        /// </summary>
        protected override ErrCode Run() => PointCloudEngine.DeletePoints(Output, Filter.Select(f => f.Expression));
    }

    /// <summary>Makes a grid from an indexed file.</summary>
    public class GridCreateTask : EngineStepTask
    {
        public GridCreateTask(string source, string dest, GridCreateParams gridParams, bool isGroup)
        {
            Source = source; Output = dest; GridParams = gridParams; IsGroup = isGroup;
        }
        public GridCreateParams GridParams { get; }
        public bool IsGroup { get; }
        protected override string StatusFormat => Resources.GridCreateStatus;
        /// <summary>
        /// A null GridParams falls back to a cell size of 1.0. Only the cell size is passed on; the
        /// interpolation and no-data settings are not used by this call.
        /// </summary>
        protected override ErrCode Run() => PointCloudEngine.CreateGrid(Source, Output, GridParams != null ? GridParams.CellSize : 1.0);
    }

    /// <summary>Writes a grid to the row's output file.</summary>
    public class ExportTask : EngineStepTask
    {
        public ExportTask(string source, string dest) { Source = source; Output = dest; }
        protected override string StatusFormat => Resources.ExportStatus;
        protected override ErrCode Run() => PointCloudEngine.ExportGrid(Source, Output);
    }
}
