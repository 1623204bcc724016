using System.Xml;
using System.Xml.Serialization;

namespace Autodesk.Gis.Map.Survey.ImportExport.LandXml
{
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.landxml.org")]
    [System.Xml.Serialization.XmlRootAttribute("LandXML", Namespace = "http://www.landxml.org", IsNullable = true)]
    public class LandXMLInfo
    {

        private ProjectInfo projectField;

        private CoordinateSystemInfo coordinateSystemField;

        private UnitsInfo unitsField;

        private string dateField;

        private string timeField;

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute("Project", typeof(ProjectInfo))]
        public ProjectInfo Project
        {
            get
            {
                return this.projectField;
            }
            set
            {
                this.projectField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute("CoordinateSystem", typeof(CoordinateSystemInfo))]
        public CoordinateSystemInfo CoordinateSystem
        {
            get
            {
                return this.coordinateSystemField;
            }
            set
            {
                this.coordinateSystemField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute("Units", typeof(UnitsInfo))]
        public UnitsInfo Units
        {
            get
            {
                return this.unitsField;
            }
            set
            {
                this.unitsField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string date
        {
            get
            {
                return this.dateField;
            }
            set
            {
                this.dateField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string time
        {
            get
            {
                return this.timeField;
            }
            set
            {
                this.timeField = value;
            }
        }

        private string versionField;

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string version
        {
            get
            {
                return this.versionField;
            }
            set
            {
                this.versionField = value;
            }
        }
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.landxml.org")]
    [System.Xml.Serialization.XmlRootAttribute("Project", Namespace = "http://www.landxml.org", IsNullable = true)]
    public class ProjectInfo
    {

        private string nameField;

        private string descField;

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string name
        {
            get
            {
                return this.nameField;
            }
            set
            {
                this.nameField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string desc
        {
            get
            {
                return this.descField;
            }
            set
            {
                this.descField = value;
            }
        }
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.landxml.org")]
    [System.Xml.Serialization.XmlRootAttribute("CoordinateSystem", Namespace = "http://www.landxml.org", IsNullable = true)]
    public class CoordinateSystemInfo
    {

        private string descField;

        private string nameField;

        private string epsgCodeField;

        private string ogcWktCodeField;

        private string geographicCoordinateSystemNameField;

        private string projectedCoordinateSystemNameField;

        private string horizontalCoordinateSystemNameField;

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string desc
        {
            get
            {
                return this.descField;
            }
            set
            {
                this.descField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string name
        {
            get
            {
                return this.nameField;
            }
            set
            {
                this.nameField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string epsgCode
        {
            get
            {
                return this.epsgCodeField;
            }
            set
            {
                this.epsgCodeField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string ogcWktCode
        {
            get
            {
                return this.ogcWktCodeField;
            }
            set
            {
                this.ogcWktCodeField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string geographicCoordinateSystemName
        {
            get
            {
                return this.geographicCoordinateSystemNameField;
            }
            set
            {
                this.geographicCoordinateSystemNameField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string projectedCoordinateSystemName
        {
            get
            {
                return this.projectedCoordinateSystemNameField;
            }
            set
            {
                this.projectedCoordinateSystemNameField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string horizontalCoordinateSystemName
        {
            get
            {
                return this.horizontalCoordinateSystemNameField;
            }
            set
            {
                this.horizontalCoordinateSystemNameField = value;
            }
        }
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.landxml.org")]
    [System.Xml.Serialization.XmlRootAttribute("Units", Namespace = "http://www.landxml.org", IsNullable = true)]
    public class UnitsInfo
    {

        private System.Object itemField;

        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute("Metric", typeof(MetricInfo))]
        [System.Xml.Serialization.XmlElementAttribute("Imperial", typeof(ImperialInfo))]
        public object Item
        {
            get
            {
                return this.itemField;
            }
            set
            {
                this.itemField = value;
            }
        }
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.landxml.org")]
    [System.Xml.Serialization.XmlRootAttribute("Imperial", Namespace = "http://www.landxml.org", IsNullable = true)]
    public class ImperialInfo : BaseUnitsInfo
    {
        public ImperialInfo()
            : base(false)
        {
        }
    }

    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.42")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType = true, Namespace = "http://www.landxml.org")]
    [System.Xml.Serialization.XmlRootAttribute("Metric", Namespace = "http://www.landxml.org", IsNullable = true)]
    public class MetricInfo : BaseUnitsInfo
    {
        public MetricInfo()
            : base(true)
        {
        }
    }

    public class BaseUnitsInfo

    {
        string angularUnitField = "radians";

        string elevationUnitField = "meter";


        private string linearUnitField;

        private bool isMetric;

        public BaseUnitsInfo(bool isMetric)
        {
            this.isMetric = isMetric;
        }

        [XmlIgnoreAttribute()]
        public bool IsMetric
        {
            get
            {
                return isMetric;
            }
            set
            {
                isMetric = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        public string linearUnit
        {
            get
            {
                return this.linearUnitField;
            }
            set
            {
                this.linearUnitField = value;
            }
        }



        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        [System.ComponentModel.DefaultValueAttribute("radians")]
        public string angularUnit
        {
            get
            {
                return this.angularUnitField;
            }
            set
            {
                this.angularUnitField = value;
            }
        }

        /// <remarks/>
        [System.Xml.Serialization.XmlAttributeAttribute()]
        [System.ComponentModel.DefaultValueAttribute("meter")]
        public string elevationUnit
        {
            get
            {
                return this.elevationUnitField;
            }
            set
            {
                this.elevationUnitField = value;
            }
        }
    }
}
