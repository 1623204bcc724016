namespace Autodesk.Aec.Content
{
    /// <summary>
    /// Build and version constants kept as const strings so assembly attributes can use them;
    /// FileVersion and ProductVersion are kept identical.
    /// </summary>
    internal class AssemblyInformation
    {
        public const string BuildTag = "";
        public const string Comments = "";
        public const string CompanyName = "Autodesk, Inc.";
        public const string ProductName = "Utilities Content System";
        public const string ProductVersion = "1.16.0.1";
        public const string LegalTrademarks = "";
        public const string CopyrightNotice = "© Autodesk, Inc.  All rights reserved.";
        public const string FileVersion = "1.16.0.1";
    }//class
}//namespace
