using System;
using System.Xml;
using System.Xml.Serialization;

namespace Autodesk.Gis.Map.Survey.ImportExport.LandXml
{
    ///<remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://www.landxml.org")]
    [System.Xml.Serialization.XmlRootAttribute("LandXML", Namespace="http://www.landxml.org", IsNullable=true)]
    public class LandXML {
    
        private string versionField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string version {
            get {
                return this.versionField;
            }
            set {
                this.versionField = value;
            }
        }
    }
}
