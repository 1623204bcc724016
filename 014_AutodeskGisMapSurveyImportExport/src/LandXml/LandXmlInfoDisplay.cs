/*
 * Wraps a parsed LandXML header so that its project name, project description, date and time show
 * as read-only entries under a LandXML category, each labelled with a localized description.
 */
using System.ComponentModel;

namespace Autodesk.Gis.Map.Survey.ImportExport.LandXml
{
    internal class LandXmlInfoDisplay
    {

        private LandXMLInfo infoLandXml;

        public LandXmlInfoDisplay(LandXMLInfo infoLandXml)
        {
            this.infoLandXml = infoLandXml;
        }

        [GlobalizedDescription("ProjectNameInfoPanel")]
        [Category("LandXML")]
        public string ProjectName
        {
            get
            {
                // A file with no Project element gives an empty string here instead of a
                // null-reference failure; Date and Time pass the header attributes through
                // unchanged, so they can be null.
                if (infoLandXml.Project == null)
                    return "";

                return infoLandXml.Project.name;
            }
        }

        [GlobalizedDescription("ProjectDescInfoPanel")]
        [Category("LandXML")]
        public string ProjectDescription
        {
            get
            {
                if (infoLandXml.Project == null)
                    return "";
                
                return infoLandXml.Project.desc;
            }
        }

        [GlobalizedDescription("ProjectDateInfoPanel")]
        [Category("LandXML")]
        public string Date
        {
            get
            {
                return infoLandXml.date;
            }
        }

        [GlobalizedDescription("ProjectTimeInfoPanel")]
        [Category("LandXML")]
        public string Time
        {
            get
            {
                return infoLandXml.time;
            }
        }
    }
}
