namespace Autodesk.Aecc
{
    /// <summary>
    /// Build constants for the assembly. BuildTag, ProductVersion and FileVersion are plain strings
    /// that nothing here parses or compares.
    /// </summary>
    class AssemblyInformation
    {
	/// <summary>
	/// A build tag that describes the configuration of the assembly
	/// </summary>
	public const string BuildTag = "C3D_17SP1_Prod64_771.0";

	/// <summary>
	/// Comments specified in the appplication's manifest.
	/// </summary>
	public const string Comments = "";

	/// <summary>
	/// Specify the company name.
	/// </summary>
	public const string CompanyName = "Example Corp.";

	/// <summary>
	/// Specify the product name.
	/// </summary>
	public const string ProductName = "AutoCAD Civil 3D";

	/// <summary>
        /// Specify the product version.
	/// </summary>
	public const string ProductVersion = "11.0.771.0";

        /// <summary>
	/// Specify the trademark information.
        /// </summary>
	public const string LegalTrademarks = "";

	/// <summary>
        /// Specify the legal copyright notice.
	/// </summary>
	public const string CopyrightNotice = "©Example Corp. 1998-2016. All rights reserved.";

	/// <summary>
        /// Specify file version.
	/// </summary>
	public const string FileVersion = "11.0.771.0";
    }
}
