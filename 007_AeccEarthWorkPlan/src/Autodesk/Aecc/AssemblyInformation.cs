/*
 * Holds assembly metadata as string constants in one internal class; each const is inlined into
 * the code that reads it.
 */
using System.Runtime.CompilerServices;

namespace Autodesk.Aecc
{
    internal class AssemblyInformation
    {
        public const string BuildTag = "C3D_17SP1_Prod64_771.0";
        public const string Comments = "";
        public const string CompanyName = "Example Software, Inc.";
        public const string ProductName = "AutoCAD Civil 3D";
        /// <summary>
        /// ProductVersion and FileVersion hold the same value, so a change to one must be repeated
        /// in the other.
        /// </summary>
        public const string ProductVersion = "11.0.771.0";
        public const string LegalTrademarks = "";
        public const string CopyrightNotice = "©Example Software, Inc. 1998-2016. All rights reserved.";
        public const string FileVersion = "11.0.771.0";
    }
}
