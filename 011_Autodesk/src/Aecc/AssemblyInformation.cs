/*
 * Holds assembly and product metadata as compile-time string constants, with no behavior; C#
 * inlines const values into the code that references them, so those callers must be recompiled to
 * see edits.
 */
namespace Autodesk.Aecc {
  using System.Runtime.Versioning;
  
  
  internal class AssemblyInformation {
    public const string BuildTag = "C3D_17SP1_Prod64_771.0";

    public const string Comments = "";

    public const string CompanyName = "Autodesk, Inc.";

    public const string ProductName = "AutoCAD Civil 3D";

    public const string ProductVersion = "11.0.771.0";

    public const string LegalTrademarks = "";

    public const string CopyrightNotice = "©Autodesk, Inc. 1998-2016. All rights reserved.";

    /// <summary>
    /// Holds the same string as ProductVersion, so change both together to keep them matching.
    /// </summary>
    public const string FileVersion = "11.0.771.0";
  }
}
