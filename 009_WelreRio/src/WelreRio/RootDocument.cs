/*
 * Top-level XML-serializable record: a vendor name and its list of parts, empty by default or
 * stored as passed to the second constructor.
 */
namespace WelreRio
{


	[System.SerializableAttribute()]
	public class RootDocument
	{
		public RootDocument()
		{
			Parts = new System.Collections.Generic.List<Part>();
		}
		public RootDocument(string vendor, System.Collections.Generic.List<Part> parts)
		{
			Parts = parts;
			Vendor = vendor;
		}

		public string Vendor { get; set; }

		public System.Collections.Generic.List<Part> Parts { get; set; }
	}
}
