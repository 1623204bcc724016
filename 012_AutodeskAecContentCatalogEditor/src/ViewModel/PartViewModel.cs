/*
 * Wraps one catalog part as a data grid row. It builds a PropertiesViewModel from the part's
 * attribute definitions and one ConnectionPointViewModel for each connection point, using
 * definitions fetched through the CatalogMediator. When either kind of child raises
 * PropertyDataChangedEvent, this row marks itself as updated and passes the event on to its own
 * subscribers, unless notifications are disabled. Notification and validation-dialog flags set on
 * the row are pushed down to the properties view model and to every connection point. The row also
 * loads its part image from disk and builds its column definitions lazily.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.IO;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using Autodesk.Aec.Content.CatalogEditor.Common;
using Autodesk.Aec.Content.CatalogEditor.CatalogData;
using WPFImage = System.Windows.Controls.Image;
using WFImage = System.Drawing.Image;

namespace Autodesk.Aec.Content.CatalogEditor.ViewModel
{
    public class PartViewModel : DataGridRowViewModelBase
    {
        private CaMgdPart part;
        private ObservableCollection<ConnectionPointViewModel> connectionPoints;
        private string partImagePath;
        private EditStatus editStatus;
        private CatalogMediator catalogMediator;
        private ObservableCollection<PartColumnDefinitionViewModel> columnDefinitions;
        /// <summary>
        /// Holds the connection points chosen by the last RegenSelectedConnectionPoints call; it is
        /// emptied and refilled on each call.
        /// </summary>
        private ObservableCollection<ConnectionPointViewModel> selectedCnps = new ObservableCollection<ConnectionPointViewModel>();
        private bool isReadOnly = true;
        public event PropertyDataChanged PropertyDataChangedEvent;
        /// <summary>
        /// The properties view model must exist before IsShowValidateDialog is set below, because
        /// that setter writes through to it. The connection points must also be filled first, so
        /// the flag reaches each of them too.
        /// </summary>
        public PartViewModel(CaMgdPart part, CatalogMediator catalogMediator)
        {
            this.catalogMediator = catalogMediator;
            this.part = part;
            this.properties = new PropertiesViewModel(part, this.catalogMediator.GetPartDefinition(part.Industry, part.PartType));
            this.properties.PropertyDataChangedEvent += new PropertyDataChanged(properties_PropertyDataChangedEvent);
            this.connectionPoints = new ObservableCollection<ConnectionPointViewModel>();

            foreach (var cnp in this.part.ConnectionPoints)
            {
                var cnpViewModel = new ConnectionPointViewModel(cnp, part.Industry, catalogMediator);
                // Each child is subscribed so that its edits arrive at
                // connectionPoint_PropertyDataChangedEvent.
                cnpViewModel.PropertyDataChangedEvent += new PropertyDataChanged(connectionPoint_PropertyDataChangedEvent);
                this.connectionPoints.Add(cnpViewModel);
            }

            this.partImagePath = this.catalogMediator.GetImageFilePath(this.part);
            this.IsShowValidateDialog = true;
            this.IsNewAgainstCatalog = false;
        }
        
        public bool IsNewAgainstCatalog { get; set; }
        
        public bool IsRowSelected
        {
            get
            {
                return isRowSelected;
            }
            set
            {
                // Any change, whether selecting or unselecting, first clears all connection point
                // selection, so a row never carries selected connection points over from an
                // earlier selection.
                if (isRowSelected != value)
                {
                    //when the part is unselected, the selected connect points should be reset.
                    this.RegenSelectedConnectionPoints(null);

                    isRowSelected = value;
                    OnPropertyChanged("IsRowSelected");
                }
            }
        }

        #region public properties

        public string PartType
        {
            get
            {
                return part.PartType;
            }
        }

        public string Industry
        {
            get
            {
                return part.Industry;
            }
        }

        /// <summary>
        /// Get underlying CaMgdPart object
        /// </summary>
        public CaMgdPart Part
        {
            get
            {
                return part;
            }
        }

        public EditStatus Status
        {
            get
            {
                return this.editStatus;
            }

            set
            {
                // A row still marked Insert keeps that status when edited, so later edits to a
                // newly inserted part never downgrade it to Update.
                if (this.editStatus == EditStatus.Insert && value == EditStatus.Update)
                {
                    return;
                }

                if (this.editStatus != value)
                {
                    this.editStatus = value;
                    OnPropertyChanged("Status");
                }
            }
        }

        /// <summary>
        /// The setter writes through to the properties view model and to each connection point,
        /// while the getter reads only the properties view model's flag.
        /// </summary>
        public override bool IsDisablePropertyChanged
        {
            get
            {
                return properties.IsDisablePropertyChanged;
            }
            set
            {
                properties.IsDisablePropertyChanged = value;
                foreach (var cnp in this.connectionPoints)
                {
                    cnp.IsDisablePropertyChanged = value;
                }
            }
        }

        /// <summary>
        /// Works like IsDisablePropertyChanged: the value is read from the properties view model
        /// and written to it and to every connection point.
        /// </summary>
        public bool IsShowValidateDialog
        {
            get
            {
                return properties.IsShowValidateDialog;
            }
            set
            {
                properties.IsShowValidateDialog = value;
                foreach (var cnp in this.connectionPoints)
                {
                    cnp.IsShowValidateDialog = value;
                }
            }
        }

        public string ImagePath
        {
            get
            {
                return this.partImagePath;
            }

            set
            {
                // Paths are compared without regard to case, so "A.PNG" and "a.png" count as
                // equal. On a real change the PartImage notification is raised, so the bound image
                // reloads from the new path.
                if (!string.Equals(this.partImagePath, value, StringComparison.OrdinalIgnoreCase))
                {
                    this.partImagePath = value;
                    OnPropertyChanged("PartImage");
                }
            }
        }

        public bool IsReadOnly
        {
            get
            {
                return this.isReadOnly;
            }

            set
            {
                // The XOR is true only when the new flag differs from the current one, so the
                // notification fires only on a real change.
                if (this.isReadOnly ^ value)
                {
                    this.isReadOnly = value;
                    OnPropertyChanged("IsReadOnly");
                }
            }
        }

        public ObservableCollection<ConnectionPointViewModel> ConnectionPoints
        {
            get
            {
                return this.connectionPoints;
            }
        }

        public BitmapImage PartImage
        {
            get
            {
                // A missing file, or a null path (for which File.Exists returns false), yields no
                // image instead of an exception.
                if (!File.Exists(this.partImagePath))
                {
                    return null;
                }

                try
                {
                    // The whole file is read into a byte array and the reader is closed before
                    // decoding, so the file handle is released before the BitmapImage is built
                    // from a MemoryStream.
                    BinaryReader reader = new BinaryReader(File.Open(this.partImagePath, System.IO.FileMode.Open, System.IO.FileAccess.Read));
                    FileInfo fileInfo = new FileInfo(this.partImagePath);
                    byte[] byteImage = reader.ReadBytes((int)fileInfo.Length);
                    reader.Close();
                    BitmapImage image = new BitmapImage();
                    image.BeginInit();
                    image.StreamSource = new MemoryStream(byteImage);
                    image.EndInit();
                    return image;
                }
                catch (Exception ex)
                {
                    // Any read or decode failure is logged and appears as no image.
                    EditorHelper.LogErrorTrace(ex.Message);
                    return null;
                }
            }
        }

        public ObservableCollection<PartColumnDefinitionViewModel> ColumnDefinitions
        {
            get
            {
                if (this.columnDefinitions == null)
                {
                    // Built once from the mediator's row definition for this industry and part
                    // type, then cached.
                    var partRowDefinition = this.catalogMediator.GetPartRowDefinition(part.Industry, this.PartType);
                    this.columnDefinitions = new ObservableCollection<PartColumnDefinitionViewModel>(partRowDefinition.Columns);
                }

                return this.columnDefinitions;
            }

            set
            {
                // The assigned value is ignored; setting only drops the cache and notifies, so the
                // next get rebuilds the columns from the mediator's current row definition.
                this.columnDefinitions = null;
                OnPropertyChanged("ColumnDefinitions");
            }
        }

        public string PID
        {
            get
            {
                // PID exposes the part's PartSize value.
                return part.PartSize;
            }
        }

        public string PartFamilyName
        {
            get
            {
                return part.PartFamilyName;
            }
        }

        public string PartFamilyId
        {
            get
            {
                return part.PartFamilyId;
            }
        }

        #endregion

        #region public methods

        public bool HasSelectedConnectionPoint()
        {
            // Checks each connection point's own IsRowSelected flag, not the selectedCnps list.
            foreach (var cnp in this.ConnectionPoints)
            {
                if (cnp.IsRowSelected)
                {
                    return true;
                }
            }

            return false;
        }

        public void RegenSelectedConnectionPoints(List<ConnectionPointViewModel> selectedConnectionPoints)
        {
            // Deselects every connection point and empties selectedCnps, then selects and records
            // each entry in the given list. A null or empty list leaves nothing selected.
            foreach (var cnp in this.ConnectionPoints)
            {
                cnp.IsRowSelected = false;
            }

            this.selectedCnps.Clear();

            if (selectedConnectionPoints != null)
            {
                foreach (var cnp in selectedConnectionPoints)
                {
                    cnp.IsRowSelected = true;
                    this.selectedCnps.Add(cnp);
                }
            }
        }

        #endregion

        #region private methods

        private void properties_PropertyDataChangedEvent(object sender, PropertyDataChangedArgs e)
        {
            // Marks the row as edited (ignored while it is still Insert) and always raises
            // Properties so bindings refresh, even when forwarding below is suppressed.
            this.Status = EditStatus.Update;
            OnPropertyChanged("Properties");

            if (!this.IsDisablePropertyChanged && PropertyDataChangedEvent != null)
            {
                PropertyDataChangedEvent(sender, e);
            }
        }

        private void connectionPoint_PropertyDataChangedEvent(object sender, PropertyDataChangedArgs e)
        {
            // Unlike property edits, this path raises no Properties notification.
            this.Status = EditStatus.Update;

            // Forwards the event once if at least one connection point still has notifications
            // enabled. The break stops it from firing once per enabled point, and if none are
            // enabled only the status changes.
            foreach (var cnp in connectionPoints)
            {
                if (!cnp.IsDisablePropertyChanged && this.PropertyDataChangedEvent != null)
                {
                    this.PropertyDataChangedEvent(sender, e);
                    break;
                }
            }
        }

        #endregion
    }
}
