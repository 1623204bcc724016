using System;
using System.IO;
using System.Xml.Serialization;

namespace WelreRio
{
	/// <summary>
	/// Both methods swallow every exception. Serialize can fail silently, and Deserialize returns
	/// null for a missing or malformed file.
	/// </summary>
	public class XmlUtility<T> where T:class 
	{
		public static void Serialize(T rootDocument, string outputXmlFileName)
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
			}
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
