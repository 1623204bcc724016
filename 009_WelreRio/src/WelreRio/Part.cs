/*
 * One part for XML serialization, holding its size identifier, unit type and connection points,
 * written under a ConnectionPoints element.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace WelreRio
{
	[SerializableAttribute]
	public class Part
	{
		public Part()
		{
			ConnectionPoints = new List<ConnectionPoint>();
		}

		public string PartSizeID { get; set; }
		public string UnitType { get; set; }

		[XmlArray("ConnectionPoints")]
		public List<ConnectionPoint> ConnectionPoints { get; set; }
	}
}
