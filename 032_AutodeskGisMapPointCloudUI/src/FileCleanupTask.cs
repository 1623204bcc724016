/*
 * Deletes the file at Source as one step of a task sequence. Do removes the file if it exists and
 * always reports success, Cancel deletes it the same way, and GetStatusMessage raises the finished
 * event before returning a status text filled with "100".
 */
using Autodesk.AutoCAD.Utilities.PointCloud;
using Autodesk.Gis.Map.PointCloud.UI.Properties;
using System.IO;

namespace Autodesk.Gis.Map.PointCloud.UI
{
    public class FileCleanupTask : GenericTask
    {

        public FileCleanupTask(string source)
        {
            Source = source;
        }

        public override ErrCode Do()
        {
            if (File.Exists(Source))
            {
                File.Delete(Source);
            }
            
            return ErrCode.SUCCESS;
        }

        public string Source { get; set; }

        public override void Cancel()
        {
           if(File.Exists(Source))
           {
               File.Delete(Source);
           }
        }

        public override ErrCode GetResultCode()
        {
            return ErrCode.SUCCESS;
        }

        public override string GetStatusMessage()
        {
            // The finished event fires on every status poll, since deletion completes inside Do.
            RaiseTaskFinishedEvent();
            return string.Format(Resources.CSReprojectorStatus, "100");
        }
    }
}
