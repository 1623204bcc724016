/*
 * Marks a property as a toolbar command and carries its options. The constructor turns on document
 * locking, target-method invocation and menu-item exposure, and sets the context to
 * CommandExecute. Placeholder, both separators and OwnerInit stay false.
 */
using System;

namespace Autodesk.Gis.Map.PrintLayout.UI.Toolbar
{
    [AttributeUsage(AttributeTargets.Property)]
    public class AcMapLayoutToolbarCommandAdornerAttribute : Attribute
    {
        public AcMapLayoutToolbarCommandAdornerAttribute()
        {
            this.FullDocumentLock = true;
            this.InvokeTargetMethod = true;
            this.ExposeAsMenuItem = true;
            this.Applicable = AcMapLayoutToolbarCommandCallingContext.CommandExecute;
        }

        public bool InvokeTargetMethod { get; set; }
        public bool ExposeAsMenuItem { get; set; }
        public bool Placeholder { get; set; }
        /// <summary>
        /// Reads true only when both separators are set. Setting it writes the same value to
        /// SeparatorTop and SeparatorBottom.
        /// </summary>
        public bool FullySeparated
        {
            get { return SeparatorTop && SeparatorBottom; }
            set
            {
                SeparatorTop = value;
                SeparatorBottom = value;
            }
        }
        public bool SeparatorTop { get; set; }
        public bool SeparatorBottom { get; set; }
        public bool OwnerInit { get; set; }
        public bool FullDocumentLock { get; set; }
        public AcMapLayoutToolbarCommandCallingContext Applicable { get; set; }
    }
}
