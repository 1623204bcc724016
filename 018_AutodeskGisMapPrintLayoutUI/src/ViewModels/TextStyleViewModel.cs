/*
 * A view model for one text style table record. It holds the font name, bold and italic values:
 * SetFromDomain reads them from the record, and the id constructor calls it right away.
 * UpdateDomain writes them back while keeping the record's existing character set and pitch and
 * family. CreateNewTextStyle copies a record into a new, uniquely named entry in the same
 * database's text style table. The equality operators compare only the font settings and ignore
 * which record the view model points at.
 */
using System;
using Autodesk.AutoCAD.Colors;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.GraphicsInterface;

namespace Autodesk.Gis.Map.PrintLayout.UI.ViewModels
{
    class TextStyleViewModel : BaseViewModel
    {
        /// <summary>
        /// The record this view model reads and writes; a null id makes SetFromDomain, UpdateDomain
        /// and CreateNewTextStyle give up immediately.
        /// </summary>
        private ObjectId _domainObject;

        #region PublicProperties
        private string _fontName;
        public string FontName
        {
            get { return _fontName; }
            set { SetValue(ref _fontName, value); }
        }

        private bool _italic;
        public bool Italic
        {
            get { return _italic; }
            set { SetValue(ref _italic, value); }
        }

        private bool _bold;
        public bool Bold
        {
            get { return _bold; }
            set { SetValue(ref _bold, value); }
        }

        public ObjectId DomainObject
        {
            get { return _domainObject; }
            set
            {
                // Assigning a new id does not reload the font values; the caller must call
                // SetFromDomain for that.
                if (_domainObject != value)
                {
                    _domainObject = value;
                }
            }
        }
        #endregion

        #region PublicMethods
        /// <summary>
        /// Returns false for a null id or when the record lookup yields null; otherwise it copies
        /// the font values in through the properties.
        /// </summary>
        public bool SetFromDomain()
        {
            if (_domainObject.IsNull)
                return false;

            bool success = true;

            using (Transaction trans = _domainObject.Database.TransactionManager.StartTransaction())
            {
                TextStyleTableRecord txtStyleRecord = (TextStyleTableRecord)trans.GetObject(_domainObject, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead);
                if (null != txtStyleRecord)
                {
                    // These assignments go through the properties, so SetValue runs for each one.
                    FontName = txtStyleRecord.Font.TypeFace;
                    Italic = txtStyleRecord.Font.Italic;
                    Bold = txtStyleRecord.Font.Bold;
                }
                else
                    success = false;
                trans.Commit();
            }

            return success;
        }

        /// <summary>
        /// Writes the current field values to the record and returns false if the id is null, the
        /// record is missing or AutoCAD raises a runtime exception.
        /// </summary>
        public bool UpdateDomain()
        {
            if (_domainObject.IsNull)
                return false;

            bool success = true;
            try
            {
                using (Transaction trans = _domainObject.Database.TransactionManager.StartTransaction())
                {
                    TextStyleTableRecord txtStyleRecord = (TextStyleTableRecord)trans.GetObject(_domainObject, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite);
                    if (null != txtStyleRecord)
                    {
                        // The font descriptor is replaced as a whole, so the character set and
                        // pitch and family are carried over from the record's current font.
                        var fd = new FontDescriptor(
                            _fontName,
                            _bold,
                            _italic,
                            txtStyleRecord.Font.CharacterSet,
                            txtStyleRecord.Font.PitchAndFamily
                            );

                        txtStyleRecord.Font = fd;
                        trans.Commit();
                    }
                    else
                    {
                        success = false;
                        trans.Abort();
                    }
                }
            }
            catch (Autodesk.AutoCAD.Runtime.Exception)
            {
                success = false;
            }
            
            return success;
        }
        #endregion

        #region InternalMethods

        /// <summary>
        /// Returns the id of the new copy, or Null when the source id is null, the table or record
        /// lookup yields null, or any exception occurs.
        /// </summary>
        static internal ObjectId CreateNewTextStyle(ObjectId domainObject)
        {
            if (domainObject.IsNull)
                return ObjectId.Null;

            ObjectId newTextStyleId;
            try
            {
                using (Transaction trans = domainObject.Database.TransactionManager.StartTransaction())
                {
                    // The table is opened for write because the new record is added to it.
                    TextStyleTable txtStyleTable = (TextStyleTable)trans.GetObject(domainObject.Database.TextStyleTableId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite);

                    if (null == txtStyleTable)
                    {
                        trans.Abort();
                        return domainObject = ObjectId.Null;
                    }

                    TextStyleTableRecord textStyleRecord = (TextStyleTableRecord)trans.GetObject(domainObject, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead);
                    if (null == textStyleRecord)
                    {
                        trans.Abort();
                        return ObjectId.Null;
                    }

                    var newTextStyleRecord = new TextStyleTableRecord();
                    // The copy takes all properties of the source, including its name, which is
                    // then replaced by a name the table does not yet have.
                    newTextStyleRecord.CopyFrom(textStyleRecord);
                    newTextStyleRecord.Name = GetUniqueRecordName(newTextStyleRecord.Name, txtStyleTable);

                    newTextStyleId = txtStyleTable.Add(newTextStyleRecord);
                    // Registers the new record with the transaction so that the commit stores it.
                    trans.AddNewlyCreatedDBObject(newTextStyleRecord, true);

                    trans.Commit();
                }
            }
            catch
            { return ObjectId.Null; }

            return newTextStyleId;
        }

        private static string GetUniqueRecordName(string name, TextStyleTable tst)
        {
            // A candidate name counts as taken when the table already has a record under it.
            Func<string, bool> HasRecord = (testName) => tst.Has(testName);

            return Utils.GetUniqueDisplayName(name, HasRecord);
        }

        #endregion

        #region Constructors
        /// <summary>
        /// Loads the font values immediately; the result of SetFromDomain is not checked.
        /// </summary>
        public TextStyleViewModel(ObjectId textStyle)
        {
            _domainObject = textStyle;
            SetFromDomain();
        }

        /// <summary>
        /// Copies the values of another view model without opening the database.
        /// </summary>
        public TextStyleViewModel(TextStyleViewModel ts)
        {
            _domainObject = ts.DomainObject;
            _fontName = ts.FontName;
            _italic = ts.Italic;
            _bold = ts.Bold;
        }
        #endregion

        #region LogicalOperators
        /// <summary>
        /// Two view models over different records compare equal when their bold, italic and font
        /// name values match.
        /// </summary>
        public static bool operator ==(TextStyleViewModel tsvm1, TextStyleViewModel tsvm2)
        {
            if (object.ReferenceEquals(tsvm1, tsvm2))
            {
                return true;
            }

            if ((object)tsvm1 == null || (object)tsvm2 == null)
            {
                return false;
            }

            return (tsvm1._bold          == tsvm2._bold            &&
                    tsvm1._italic        == tsvm2._italic          &&
                    tsvm1._fontName.Equals(tsvm2._fontName));
        }

        /// <summary>
        /// Defined as the negation of ==, so the same null and reference rules apply.
        /// </summary>
        public static bool operator !=(TextStyleViewModel tsvm1, TextStyleViewModel tsvm2)
        {
            return !(tsvm1 == tsvm2);
        }
        #endregion
    }
}
