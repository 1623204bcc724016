using System;
using Autodesk.Aec.Content.CatalogEditor.ViewModel;

namespace Autodesk.Aec.Content.CatalogEditor.CatalogData
{
    /// <summary>
    /// Represents a single reference data.
    /// </summary>
    public class PropertyReferenceData : IComparable<PropertyReferenceData>
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="PropertyReferenceData"/> class.
        /// </summary>
        /// <param name="id">The ID.</param>
        /// <param name="referenceData">The reference data.</param>
        public PropertyReferenceData(string id, string referenceData)
        {
            this.ID = id;
            this.ReferenceData = referenceData;
        }
        /// <summary>
        /// Gets or sets the ID.
        /// </summary>
        /// <value>The ID.</value>
        public string ID { get; set; }
        /// <summary>
        /// Gets or sets the reference data.
        /// </summary>
        /// <value>The reference data.</value>
        public string ReferenceData { get; set; }


        /// <summary>
        /// Compares the current object with another object of the same type.
        /// </summary>
        /// <param name="obj">A PropertyReferenceData to compare.</param>
        /// <returns>A value indicating the relative order of the reference data of both objects.</returns>
        public int CompareTo(PropertyReferenceData obj)
        {
            // Ordering follows ReferenceData alone using the current culture, so two items with
            // equal data but different IDs compare as equal. A null obj throws.
            return string.Compare(ReferenceData, obj.ReferenceData);
        }
    }
}
