using System.Reflection;
using Autodesk.Aec.Content;

// The assembly's version information, taken from AssemblyInformation.
[assembly: AssemblyCompany(AssemblyInformation.CompanyName)]
[assembly: AssemblyProduct(AssemblyInformation.ProductName)]
[assembly: AssemblyCopyright(AssemblyInformation.CopyrightNotice)]
[assembly: AssemblyTrademark(AssemblyInformation.LegalTrademarks)]
[assembly: AssemblyDescription(AssemblyInformation.Comments)]
[assembly: AssemblyFileVersion(AssemblyInformation.FileVersion)]
[assembly: AssemblyInformationalVersion(AssemblyInformation.ProductVersion)]
