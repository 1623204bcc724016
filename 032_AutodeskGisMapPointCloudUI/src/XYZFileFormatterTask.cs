/*
 * Runs an XYZFileFormatter as a task step that formats Source into Output. Do creates the
 * formatter and runs Format only on its first call; later calls return FATAL_ERROR without doing
 * any work. Cancel requests cancellation and then blocks until the formatter reports Finished.
 * GetResultCode and GetStatusMessage poll the same formatter, and the latter raises the finished
 * event on each poll once it is finished.
 */
using Autodesk.AutoCAD.Utilities.PointCloud;
using Autodesk.Gis.Map.PointCloud.UI.Properties;

namespace Autodesk.Gis.Map.PointCloud.UI
{
    public class XYZFileFormatterTask : GenericTask
    {
        private XYZFileFormatter _XYZFFImp;

        public XYZFileFormatterTask(string source, string dest)
        {
            Source = source;
            Output = dest;
        }

        public override ErrCode Do()
        {
            // Stays FATAL_ERROR when the formatter already exists, so a repeated Do reports
            // failure.
            ErrCode rc = ErrCode.FATAL_ERROR;

            if(_XYZFFImp == null)
            {
                _XYZFFImp = new XYZFileFormatter();

                rc = (ErrCode) _XYZFFImp.Format(Source, Output, true);
            }
            
            return rc;
        }

        public string Source { get; set; }

        public override void Cancel()
        {
            if (_XYZFFImp != null)
            {
                if(!_XYZFFImp.Finished())
                {
                    _XYZFFImp.Cancel();

                    // Polls every 250 ms with no timeout, so Cancel blocks its caller until the
                    // formatter stops.
                    while(!_XYZFFImp.Finished())
                    {
                        System.Threading.Thread.Sleep(250);
                    }
                }
            }
        }

        public override ErrCode GetResultCode()
        {
            // FATAL_ERROR until the formatter exists and has finished.
            ErrCode rc = ErrCode.FATAL_ERROR;

            if(_XYZFFImp != null)
            {
                if(_XYZFFImp.Finished())
                {
                    rc = (ErrCode) _XYZFFImp.Result();
                }
            }

            return rc;
        }

        public override string GetStatusMessage()
        {
            double dProgress = 0;

            if(_XYZFFImp != null)
            {
                dProgress = _XYZFFImp.Progress();

                if(_XYZFFImp.Finished())
                {
                    RaiseTaskFinishedEvent();
                }
            }

            // Progress is shown with two decimals, so 42.5 becomes "42.50", and it stays 0 before
            // Do runs.
            return string.Format(Resources.ImportStatus, dProgress.ToString("0.00"));
        }
       
    }
}
