using System;
using System.Windows.Forms; //message box
using MsDGN = Bentley.Interop.MicroStationDGN;

namespace Autodesk.Civil.AeccExportToDwgDgn
{
    public class MsApi
    {
        #region --- members ---
        MsDGN.Application m_msApp = null;

        public MsApi()
        {
            m_msApp = setMsApplication();
        }

        private MsDGN.Application setMsApplication()
        {
            if (m_msApp == null)
            {
                try
                {
                    MsDGN.Application m_msApp = new MsDGN.Application();
                    m_msApp.Visible = false;
                    return m_msApp;
                }
                catch (Exception)
                {
#if !_AECC_EXPORTTODWG_2009_
                    MessageBox.Show("MicroStation is not configured properly to run." + System.Environment.NewLine +
                                    "Please correct the configuration and try again.",
                                    "Export AutoCAD Civil 3D Drawing",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Warning);
                    Source.Utils.KillMicrostation();
#endif
                    return null;
                }
            }
            else
            {
                return m_msApp;
            }
        }

        #endregion //---Members---

        #region --- properties ---
        public MsDGN.Application pApp
        {
            get
            {
                return m_msApp;
            }
        }

        public MsDGN.ModelReference pModelReference
        {
            get
            {
                return pApp.ActiveModelReference;
            }
        }
        #endregion //--- properties ---

        #region --- Microstation functions ---
        public void createDgnFile(string sSeedFile, string sDgnFile)
        {
            pApp.CreateDesignFile(sSeedFile, sDgnFile, true);
        }

        public void openDgnFile(string sDgnFile)
        {
            pApp.OpenDesignFile(sDgnFile, false, MsDGN.MsdV7Action.msdV7ActionReadOnly);
        }

        public MsDGN.Attachment setAttachment(string sDwgfile)
        {
            return pModelReference.Attachments.AddCoincident(sDwgfile
                                                            , ""
                                                            , ""
                                                            , ""
                                                            , true);
        }

        public void removeAttachment(MsDGN.Attachment attachment)
        {
            pModelReference.Attachments.Remove(attachment);
        }
        #endregion //--- Microstation functions ---
    }   //end class MsApi
}
