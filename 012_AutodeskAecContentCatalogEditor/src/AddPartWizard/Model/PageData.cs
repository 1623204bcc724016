/*
 * Carries the state that the add-part wizard pages share. The catalog file and catalog view model
 * are fixed at construction, and choices such as industry type, part, content file path and import
 * mode can be set later. Pages report errors by calling OnPageDataError, which relays them to
 * whoever subscribed to PageDataErrorOccurEvent. The IsImportContent setter clears dependent data
 * when the mode changes.
 */
using System;
using Autodesk.Aec.Content.CatalogEditor.ViewModel;
using Autodesk.Aec.Content.CatalogEditor.CatalogData;
using Autodesk.Aec.Content.XmlUtility.Model;
using Autodesk.Aec.Content.CatalogEditor.ContentManifest;

namespace Autodesk.Aec.Content.CatalogEditor.AddPartWizard.Model
{
    public class PageDataErrorArgs
    {
        /// <summary>
        /// The message can only be set here, because ErrorMsg has a private setter.
        /// </summary>
        public PageDataErrorArgs(string errMsg)
        {
            this.ErrorMsg = errMsg;
        }

        public string ErrorMsg
        {
            get;
            private set;
        }
    }

    public class PageData
    {
        public event PageDataError PageDataErrorOccurEvent;

        public PageData(string currentCatalogFile, CatalogViewModel catalogViewModel)
        {
            this.CurrentCatalogFile = currentCatalogFile;
            this.CatalogViewModel = catalogViewModel;
        }

        public void OnPageDataError(object sender, PageDataErrorArgs e)
        {
            // With no subscribers, the error is dropped without any notice.
            if (PageDataErrorOccurEvent != null)
            {
                PageDataErrorOccurEvent(sender, e);
            }
        }

        public string IndustryType { get; set; }

        public string PartType { get; set; }

        public PartViewModel Part { get; set; }

        public string PartFamilyName { get; set; }

        public string PartFamilyId { get; set; }

        public string PartSizeId { get; set; }

        public string CurrentCatalogFile { get; private set; }

        public RootDocument XmlDocument { get; set; }

        public String ContentFilePath { get; set; }

        private bool isImportContent;

        public bool IsImportContent
        {
            get
            {
                return this.isImportContent;
            }
            set
            {
                // Only a real change clears data. Switching either way discards XmlDocument, and
                // switching import off also clears PartFamilyName, while assigning the current
                // value keeps both.
                if (this.isImportContent != value)
                {
                    this.XmlDocument = null;
                    if (!value)
                    {
                        this.PartFamilyName = null;
                    }
                }

                this.isImportContent = value;
            }
        }

        public bool CanImportContent { get; set; }

        public bool CanImportWithoutContent { get; set; }

        public String ExtractedContentFilesPath { get; set; }

        public int ConnectionPointCount { get; set; }

        public CatalogViewModel CatalogViewModel { get; private set; }
    }
}
