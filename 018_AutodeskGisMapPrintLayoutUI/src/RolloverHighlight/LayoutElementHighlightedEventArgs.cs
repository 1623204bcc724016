using System;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;

namespace Autodesk.Gis.Map.PrintLayout.UI.RolloverHighlight
{
    /// <summary>
    /// Carries one highlight change of a layout element. Highlighted is true when raised from
    /// AddHighlight and false from RemoveHighlight.
    /// </summary>
    class LayoutElementHighlightedEventArgs : EventArgs
    {
        /// <summary>
        /// Instantiates a new LayoutElementHighlightedEventArgs object
        /// </summary>
        /// <param name="document">Document of the layout element</param>
        /// <param name="element">ObjectId of the layout element</param>
        /// <param name="highlighted">State of the element(highlighted/unhighlighted)</param>
        public LayoutElementHighlightedEventArgs(Document document, ObjectId element, bool highlighted)
        {
            this.Document = document;
            this.Highlighted = highlighted;
            this.ElementObjectId = element;
        }

        /// <summary>
        /// The document containing the layout element
        /// </summary>
        public Document Document {get; private set;}

        /// <summary>
        /// The current state of the layout element
        /// </summary>
        public bool Highlighted {get; private set;}

        /// <summary>
        /// The layout element ObjectId
        /// </summary>
        public ObjectId ElementObjectId { get; private set; }
    }
}
