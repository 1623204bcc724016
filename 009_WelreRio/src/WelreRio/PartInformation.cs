/*
 * Plain data holders for PublishPart's content XML: PartConnection describes one end of a pipe
 * part, and PartInformation describes the part as a whole.
 */
using System;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.Geometry;

namespace WelreRio
{
	public class PartConnection
	{
		public Point3d location;
		public Vector3d direction;
		public double engagementLength;
		public double outerDiameter;
		public double nominalDiameter;
		public EndType endType;
		public double deflection;
		public double thickness;

		public string EndName()
		{
			// Any end type other than flanged or push on yields an empty string.
			switch (endType)
			{
				case EndType.eFlanged:
					return "flanged";
				case EndType.ePushOn:
					return "push on";
			}

			return "";
		}
	}

	public class PartInformation
    {
        public string FileName;
        public string FamilyName;
        public string Material;
        public string Units;
        public string PartType;
        public string Description;
        public string PressureClass;
        public string Standard;
        public string Angle;
        public string BranchAngle1;
        public string BranchAngle2;

		/// <summary>
		/// Each instance gets fresh GUIDs; PartGuid names the generated XML and PNG files, and
		/// BlockGuid becomes the PartSizeID.
		/// </summary>
		public Guid PartGuid = Guid.NewGuid();
		public Guid BlockGuid = Guid.NewGuid();
	}
}
