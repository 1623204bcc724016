/*
 * Describes connection points in two ways. Property and ConnectionPoint are plain XML-serializable
 * records. ConnectionPointReferenceUtil wraps a block reference and keeps named string properties
 * in its extended data under the PartPublishingWizard.BlockConnectorName application. Every read
 * decodes the xdata into a dictionary through GetProperties, and every write rebuilds the whole
 * xdata list through SetProperties, so SetProperty is a read-modify-write. Position and Direction
 * map directly onto the block reference's position and normal, while Guid and AttachedTo are typed
 * views of the GUID and DWG Handle properties.
 */
using System;
using System.Collections.Generic;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Colors;
using Autodesk.AutoCAD.Runtime;
using Color = Autodesk.AutoCAD.Colors.Color;


using System.Xml;
using System.Xml.Serialization;
using btree = System.Collections;



	namespace WelreRio
	{
            [Serializable()]
            public class Property
            {
                public Property() { }
                public Property(string name, string value)
                {
                    Name = name;
                    Value = value;
                }

                /// <summary>
                /// Name and Value are serialized as XML attributes rather than child elements.
                /// </summary>
                [XmlAttribute]
                public string Name { get; set; }
                [XmlAttribute]
                public string Value { get; set; }
            }

            [Serializable()]
            public class ConnectionPoint
            {
                /// <summary>
                /// Both constructors start with an empty Properties list, so it is never null on a
                /// new instance.
                /// </summary>
                public ConnectionPoint()
                {
                    Properties = new List<Property>();
                }

                public ConnectionPoint(Point3d origin, Vector3d dirVector)
                {
                    Location = origin;
                    Direction = dirVector;
                    Properties = new List<Property>();
                }

                [XmlAttribute]
                public string Name { get; set; }
                public Point3d Location { get; set; }
                public Vector3d Direction { get; set; }
                public Guid OwnerPartGuid { get; set; }
                public List<Property> Properties { get; set; }
            }

	
	/// <summary>
	/// Reads and writes the connection point properties stored as xdata on an ADSK connection point block reference.
	/// </summary>
	public class ConnectionPointReferenceUtil
	{
		protected BlockReference m_blkRef;

		private ConnectionPointReferenceUtil()
		{
		}
            
		public ConnectionPointReferenceUtil(BlockReference blkRef)
		{
			m_blkRef = blkRef;
		}


		// Verify if the candidate connection point is valid
		public bool IsValid
		{
			// Valid means the block definition's name contains the connector name and the xdata
			// holds both the GUID and DWG Handle keys; any exception along the way, such as
			// malformed xdata, also yields false.
			get
			{
				try
				{
					using (Transaction trans = m_blkRef.Database.TransactionManager.StartTransaction())
					{
						ObjectId id = this.m_blkRef.BlockTableRecord;
						// Returning here leaves the read-only transaction uncommitted, which only
						// aborts it, since nothing was changed.
						if (!((BlockTableRecord)trans.GetObject(id, OpenMode.ForRead)).Name.Contains(PartPublishingWizard.BlockConnectorName))
						{
							return false;
						}
                                       
						trans.Commit();
					}
                                 
					Dictionary<string, string> dic = GetProperties();
                    bool hasGUID = dic.ContainsKey(strGuid);
                    bool hasHandle = dic.ContainsKey(strDwgHandle);
        
					if (!hasGUID || !hasHandle)
					{
						return false;
					}
				}
				catch
				{
					return false; // Some properties do not exist
				}
                             
				return true;
			}
		}
                      
		public BlockReference BlockReference
		{
			get
			{
				return m_blkRef;
			}
		}

		public Point3d Position
		{
			get
			{
				return m_blkRef.Position;
			}
			set
			{
				m_blkRef.Position = value;
			}
		}

		public Vector3d Direction
		{
			get
			{
				return m_blkRef.Normal;
			}
			set
			{
				m_blkRef.Normal = value;
			}
		}

		public string Name
		{
			get
			{
				string name = string.Empty;
				Database db = m_blkRef.Database;
				using(Transaction trans = db.TransactionManager.StartTransaction())               
				{
					name = ((BlockTableRecord)trans.GetObject(m_blkRef.BlockTableRecord, OpenMode.ForRead)).Name;
					trans.Commit();
				}
				return name;
			}
		}

		public Guid Guid
		{
			get
			{
				// Throws KeyNotFoundException when the GUID key is absent and FormatException when
				// the stored text is not a GUID.
				return new Guid(GetProperty(strGuid));
			}
			set
			{
				SetProperty(strGuid, value.ToString());
			}
		}

		public Handle AttachedTo
		{
			get
			{
				// The stored handle text is parsed as hexadecimal, so "2F" becomes handle 47.
				return new Handle(Convert.ToInt64((string)GetProperty(strDwgHandle), 16));
			}
			set
			{
				SetProperty(strDwgHandle, value.ToString());
			}
		}

		// Returns all connection point properties in the Dictionary
		public Dictionary<string, string> GetProperties()
		{
			// The xdata is expected as the application name followed by ASCII strings alternating
			// key, value, key, value, and flag tracks which of the two comes next. No xdata yields
			// an empty dictionary, any other value type throws DxfPartiallyRead, a repeated key
			// makes Add throw, and a trailing key without a value is dropped.
			Dictionary<string, string> propsDic = new Dictionary<string, string>();
			using (ResultBuffer xdata = m_blkRef.GetXDataForApplication(PartPublishingWizard.BlockConnectorName))
			{
				if (xdata != null)
				{
					bool flag = true;
					string key = string.Empty;

					ResultBufferEnumerator r = xdata.GetEnumerator();
					while (r.MoveNext())
					{
						TypedValue tv = r.Current;
						if (tv.TypeCode != (int)DxfCode.ExtendedDataRegAppName)
						{
							if (tv.TypeCode == (int)DxfCode.ExtendedDataAsciiString)
							{
								if (flag)
									key = tv.Value.ToString();
								else
									propsDic.Add(key, tv.Value.ToString());
								flag = !flag;
							}
							else
								throw new Autodesk.AutoCAD.Runtime.Exception(ErrorStatus.DxfPartiallyRead);
						}
					}
				}
			}
                   
			return propsDic;
		}
                          
		// Adds or modifies connection point properties
		public void SetProperties(Dictionary<string, string> props)
		{
			// Assigning XData under this application name replaces the block reference's earlier
			// xdata for it, so the dictionary passed in must hold every property to keep. The
			// block reference must be open for write, and the application name must be registered
			// in the drawing, as PublishPartUtils.AddRegAppTableRecord does.
			using (ResultBuffer rb = new ResultBuffer())
			{
				rb.Add(new TypedValue((int)DxfCode.ExtendedDataRegAppName, PartPublishingWizard.BlockConnectorName));
				foreach (KeyValuePair<string, string> pair in props)
				{
					rb.Add(new TypedValue((int)DxfCode.ExtendedDataAsciiString, pair.Key));
					rb.Add(new TypedValue((int)DxfCode.ExtendedDataAsciiString, pair.Value));
				}

				m_blkRef.XData = rb;
			}
		}

		// Reads one property, returns string
		public string GetProperty(string propName)
		{
			Dictionary<string, string> propsDic = GetProperties();
			// Throws KeyNotFoundException if the property is not stored.
			return propsDic[propName];
		}

		// Sets one property
		public void SetProperty(string propName, string propValue)
		{
			// Reads all properties, adds or overwrites one, and writes the full set back, so each
			// call re-encodes the whole xdata.
			Dictionary<string, string> propsDic = GetProperties();
			propsDic[propName] = propValue;
			SetProperties(propsDic);
		}

		public void SaveToXml(string strXmlFileName)
		{
			if (!IsValid)
			{
				throw new Autodesk.AutoCAD.Runtime.Exception(ErrorStatus.NotThatKindOfClass);
			}

			Dictionary<string, string> ht = new Dictionary<string, string>();
			ht[strRegApp] = PartPublishingWizard.BlockConnectorName;
			ht[strLocation] = Position.ToString();
			ht[strDirection] = Direction.ToString();

			Dictionary<string, string> allConnProps = GetProperties();
			foreach (KeyValuePair<string, string> pair in allConnProps)
			{
				ht[pair.Key] = pair.Value;
			}
		}

		/// <summary>
		/// Fixed key names shared by the property accessors; IsValid requires both the GUID and the
		/// DWG Handle keys to be present.
		/// </summary>
		static internal string strRegApp = "RegAppName";
		static internal string strGuid = "GUID";
		static internal string strDwgHandle = "DWG Handle";
        static internal string strLocation = "Location";
        static internal string strDirection = "Direction";
    }
}
