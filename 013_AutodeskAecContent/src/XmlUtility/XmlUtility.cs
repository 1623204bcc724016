/*
 * Writes an object of type T to an XML file and reads one back, both through XmlSerializer. Both
 * methods catch every exception. Serialize then returns without any signal, and Deserialize
 * returns null, so that null is the only sign a read went wrong.
 */
using System.IO;
using System.Xml;
using System.Xml.Serialization;

namespace Autodesk.Aec.Content.XmlUtility
{
    /// <summary>
    /// The class constraint is what lets Deserialize return null.
    /// </summary>
    public class XmlUtility<T> where T : class
    {
        /// <summary>
        /// Serializes the specified rootDocument.
        /// </summary>
        /// <param name="rootDocument">The rootDocument.</param>
        /// <param name="outputXmlFileName">Name of the output XML file.</param>
        public static void Serialize(T rootDocument, string outputXmlFileName)
        {
            try
            {
                var serializer = new XmlSerializer(typeof(T));
                // FileMode.Create overwrites any existing file. The StreamWriter disposes the
                // stream when its using block ends.
                var fs = new FileStream(outputXmlFileName, FileMode.Create, FileAccess.Write);
                using (var sw = new StreamWriter(fs))
                {
                    serializer.Serialize(sw, rootDocument);
                }
            }
            catch (System.Exception)
            {

            }
        }

        /// <summary>
        /// Deserializes the specified input XML file name.
        /// </summary>
        /// <param name="inputXmlFileName">Name of the input XML file.</param>
        /// <returns></returns>
        public static T Deserialize(string inputXmlFileName)
        {
            try
            {
                T root;

                var serializer = new XmlSerializer(typeof(T));
                // These reader settings ignore any DTD and resolve no external resources while
                // parsing.
                var settings = new XmlReaderSettings { DtdProcessing = DtdProcessing.Ignore, XmlResolver = null };
                using (var fs = new FileStream(inputXmlFileName, FileMode.Open, FileAccess.Read))
                using (var reader = XmlReader.Create(fs, settings))
                {
                    root = (T)serializer.Deserialize(reader);
                }
                return root;
            }
            catch (System.Exception)
            {

            }
            // Reached only when an exception was caught above.
            return null;
        }
    }

}
