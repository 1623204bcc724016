/*
 * Groups config Property definitions and EnumType entries in two lists. The constructor creates
 * both lists empty, so callers and XmlSerializer can append to them without a null check.
 */
using System.Collections.Generic;
using Autodesk.Aec.Content.XmlUtility.Config;

namespace Autodesk.Aec.Content.XmlUtility.Config
{
    /// <summary>
    /// Connection point setting class
    /// </summary>
    [System.Serializable]
    public class ConnectionPointSetting
    {
        public ConnectionPointSetting()
        {
            this.Properties = new List<Property>();
            this.EnumTypes = new List<EnumType>();
        }

        public List<Property> Properties { get; set; }
        public List<EnumType> EnumTypes { get; set; }

    } //class
} //namespace
