/*
 * Adapts a progress indicator to the import cancel check. An operation counts as canceled when the
 * user canceled progress or when the indicator has been released.
 */
using Autodesk.Gis.Map.Survey.ImportExport;

namespace Autodesk.Gis.Map.Survey.UI.Utils
{
    internal class IOCancelHandler : Autodesk.Gis.Map.Shared.AsciiImport.ICancelHandler
    {
        Autodesk.Gis.Map.UI.ProgressIndicator progress;

        public IOCancelHandler(Autodesk.Gis.Map.UI.ProgressIndicator progress)
        {
            this.progress = progress;
        }

        /// <summary>
        /// After this call, every check of IsOperationCanceled returns true.
        /// </summary>
        public void ReleaseProgress()
        { 
            this.progress = null;
        }

        public bool IsOperationCanceled
        {
            get
            {
                if (progress == null || progress.IsCanceled())
                    return true;
                return false;
            }
        }
    }
}
