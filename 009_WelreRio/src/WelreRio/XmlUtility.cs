using System;
using System.IO;
using System.Xml.Serialization;

namespace WelreRio
{
	/// <summary>
	/// Neither method throws. Serialize returns false when the file could not be written (it may
	/// then be missing or partly written), and Deserialize returns null for a missing or malformed file.
	/// </summary>
	public class XmlUtility<T> where T:class 
	{
		public static bool Serialize(T rootDocument, string outputXmlFileName)
		{
			try
			{
				XmlSerializer serializer = new XmlSerializer(typeof(T));

				using (StreamWriter sw = new StreamWriter(outputXmlFileName))
				{
					serializer.Serialize(sw, rootDocument);
				}
			}
			catch (Exception)
			{
				return false;
			}
			return true;
		}

		public static T Deserialize(string inputXmlFileName)
		{
			try
			{
				T doc = null;

				XmlSerializer serializer = new XmlSerializer(typeof(T));
				using (FileStream fs = new FileStream(inputXmlFileName, FileMode.Open, FileAccess.Read))
				{
					doc = (T)serializer.Deserialize(fs);
				}

				return doc;
			}
			catch (Exception)
			{
			}
			return null;
		}
	}
}
