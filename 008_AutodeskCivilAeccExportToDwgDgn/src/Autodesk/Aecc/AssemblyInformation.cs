/*
 * Holds compile-time string constants for the assembly's build tag, product name, version numbers,
 * company and legal notices.
 */
namespace Autodesk.Aecc
{
    internal class AssemblyInformation
    {
        public const string BuildTag = "C3D_17SP1_Prod64_771.0";
        public const string Comments = "";
        public const string CompanyName = "Example Company";
        public const string ProductName = "AutoCAD Civil 3D";
        public const string ProductVersion = "11.0.771.0";
        public const string LegalTrademarks = "";
        public const string CopyrightNotice = "Copyright © Example Company";
        public const string FileVersion = "11.0.771.0";
    }
}
