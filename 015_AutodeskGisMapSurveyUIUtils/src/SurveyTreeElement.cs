/*
 * Pairs a survey tree element's wrapped object with its survey object type and a flag marking
 * points elements.
 */
using System;

namespace Autodesk.Gis.Map.Survey.UI.Utils
{
    internal class SurveyTreeElement
    {
        /// <summary>
        /// Defaults to false unless the three-argument constructor sets it.
        /// </summary>
        private bool isPointsElement;
        private object baseObject;
        private Autodesk.Gis.Map.Survey.ImportExport.SurveyObjectType type;

        /// <summary>
        /// isPointsElement keeps its default false here; use the three-argument constructor to set
        /// it.
        /// </summary>
        public SurveyTreeElement(object baseObject, 
            Autodesk.Gis.Map.Survey.ImportExport.SurveyObjectType type)
        {
            this.baseObject = baseObject;
            this.type = type;
        }

        public SurveyTreeElement(object baseObject,
            Autodesk.Gis.Map.Survey.ImportExport.SurveyObjectType type, bool isPointsElement)
        {
            this.baseObject = baseObject;
            this.type = type;
            this.isPointsElement = isPointsElement;
        }

        /// <summary>
        /// All three values can be set after construction, so an element can be pointed at another
        /// object without building a new one.
        /// </summary>
        public bool IsPointsElement
        {
            get { return isPointsElement; }
            set { isPointsElement = value; }
        }

        public object BaseObject
        {
            get { return baseObject; }
            set { baseObject = value; }
        }

        public Autodesk.Gis.Map.Survey.ImportExport.SurveyObjectType Type
        {
            get { return type; }
            set { type = value; }
        }
    }
}
