#region


#endregion

namespace Autodesk.Aecc
{
    /// <summary>
    /// Compile-time version and product strings. Because these are const, their values are copied
    /// into any assembly that references them, so a change here takes effect only after those
    /// callers are rebuilt.
    /// </summary>
    class AssemblyInformation
    {
        /// <summary>
        /// Both version constants hold the same value. Keep them together when one of them changes.
        /// </summary>
        public const string FileVersion = "11.0.771.0";
        public const string BuildTag = "C3D_17SP1_Prod64_771.0";
        public const string Comments = "";
        public const string CompanyName = "Example Software, Inc.";
        public const string ProductName = "AutoCAD Civil 3D";
        public const string ProductVersion = "11.0.771.0";
        public const string LegalTrademarks = "";
        public const string CopyrightNotice = "©Example Software, Inc. 1998-2016. All rights reserved.";
    }
}
