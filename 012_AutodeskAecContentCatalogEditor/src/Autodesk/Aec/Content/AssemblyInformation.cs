using System.Reflection;
using System.Security;
using AssemblyInformationalVersionAttribute = System.Reflection.AssemblyInformationalVersionAttribute;
using AssemblyKeyFileAttribute = System.Reflection.AssemblyKeyFileAttribute;
using AssemblyProductAttribute = System.Reflection.AssemblyProductAttribute;
using AssemblyTitleAttribute = System.Reflection.AssemblyTitleAttribute;

namespace Autodesk.Aec.Content
{
    /// <summary>
    /// Build and product strings kept as constants so assembly attributes can reference them at
    /// compile time.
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
    }
}
