using System.Runtime.CompilerServices;

namespace Autodesk.Belretec
{
    /// <summary>
    /// With no access modifier the class is internal, so these constants are visible only inside
    /// this assembly, and each use embeds the value at compile time.
    /// </summary>
    class AssemblyInformation
    {
        public const string BuildTag = "C3D_16SP3_Prod64_1132.0";
        public const string Comments = "";
        public const string CompanyName = "Autodesk, Inc.";
        public const string ProductName = "AutoCAD Civil 3D";
        public const string ProductVersion = "10.5.1132.0";
        public const string LegalTrademarks = "";
        public const string CopyrightNotice = "©Autodesk, Inc. 1998-2016. All rights reserved.";
        public const string FileVersion = "10.5.1132.0";
    }
}
