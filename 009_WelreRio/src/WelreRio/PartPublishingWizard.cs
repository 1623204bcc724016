/*
 * Holds the connector name shared by the connection point code, an assembly resolver that probes
 * folders relative to this assembly, and CleanUp, which erases the object referenced by
 * _objNewLayer when that id is valid.
 */
using System;
using Autodesk.AutoCAD.DatabaseServices;

namespace WelreRio
{
	public class PartPublishingWizard
    {
		/// <summary>
		/// Used both as the xdata application name and as the text that a connector block
		/// definition's name must contain.
		/// </summary>
		public static string BlockConnectorName = "ADSK_CONNECTION_POINT";
		private ObjectId _objNewLayer;

		#region Assembly Resolve
		// This assembly resolution works only with Map 3D bin folder structure.
		private static System.Reflection.Assembly AssemblyResolve(object sender, ResolveEventArgs args)
		{
			// Look into parent folder
			System.IO.DirectoryInfo directoryInfo = GetRelativeDirectory("..\\..");
			// Folders are tried in order and the first one holding a matching DLL wins; returning
			// null leaves the load unresolved.
			System.Reflection.Assembly assembly = ProbeDirectory(args, directoryInfo);
			if (assembly != null)
				return assembly;

			// Look into Map
			directoryInfo = GetRelativeDirectory("..\\..\\Map");
			assembly = ProbeDirectory(args, directoryInfo);
			if (assembly != null)
				return assembly;

			// Look into Map folder
			directoryInfo = GetRelativeDirectory(@"..\..\Map\bin");
			assembly = ProbeDirectory(args, directoryInfo);
			if (assembly != null)
				return assembly;

			// Look into Map folder
			directoryInfo = GetRelativeDirectory(@"..\..\Map\bin\Fdo");
			assembly = ProbeDirectory(args, directoryInfo);
			if (assembly != null)
				return assembly;

			// Look into Map folder
			directoryInfo = GetRelativeDirectory(@"..\..\Map\bin\GisPlatform");
			assembly = ProbeDirectory(args, directoryInfo);
			if (assembly != null)
				return assembly;

			return null;
		}

		private static System.Reflection.Assembly ProbeDirectory(ResolveEventArgs args, System.IO.DirectoryInfo directoryInfo)
		{
			if (directoryInfo != null)
			{
				int comma = args.Name.IndexOf(',');
				if (comma > 0)
				{
					string shortName = args.Name.Substring(0, comma) + ".dll";

					string dllPath = System.IO.Path.Combine(directoryInfo.FullName, shortName);

					if (System.IO.File.Exists(dllPath))
					{
						System.Reflection.Assembly assembly = System.Reflection.Assembly.LoadFrom(dllPath);
						if (assembly != null)
							return assembly;
					}
				}
			}

			return null;
		}

		private static System.IO.DirectoryInfo GetRelativeDirectory(string subDirectory)
		{
			// The directory comes from the assembly's CodeBase URI; a non-file URI gives null,
			// which ProbeDirectory skips.
			System.Uri uri = new System.Uri(System.Reflection.Assembly.GetAssembly(typeof(PartPublishingWizard)).CodeBase);
			if (uri.IsFile)
			{
				return new System.IO.DirectoryInfo(System.IO.Path.Combine(new System.IO.FileInfo(uri.LocalPath).Directory.FullName, subDirectory));
			}

			return null;
		}
		#endregion Assembly Resolve

		#region CleanUp

		public void CleanUp()
		{
			// A default ObjectId is not valid, so nothing is erased unless the id was set.
			if (_objNewLayer.IsValid)
			{
				Transaction trans = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.TransactionManager.StartTransaction();
				using (trans)
				{
					DBObject obj = trans.GetObject(_objNewLayer, OpenMode.ForWrite);
					if (obj != null)
						obj.Erase();
					trans.Commit();
				}
			}
		}
		#endregion // CleanUp
	}
}
