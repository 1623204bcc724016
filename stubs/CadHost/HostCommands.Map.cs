// The host runner's map commands: MAPDATASTORE, MAPCONNECT (the map host's data connect), MAPOBJECTCLASS,
// MAPSITEACCOUNT and MAPSITERESOURCES are the map host stand-in's (stubs/MapHost/DataConnect*.cs, which say what each asks for). The map host is
// loaded with the map parts: the runner takes it from the folder of a part loaded before.
using System;
using System.Linq;
using System.Reflection;

namespace CadHost
{
    internal static partial class HostCommands
    {
        private static void RunMapHost(string name)
        {
            Assembly host = AppDomain.CurrentDomain.GetAssemblies().FirstOrDefault(a => a.GetName().Name == "MapHost");
            try { host = host ?? Assembly.Load("MapHost"); }
            catch (System.IO.IOException) { Console.WriteLine("; error: no map host: NETLOAD a map part first"); return; }
            try { host.GetType("Autodesk.Gis.Map.Platform.DataConnect", true).GetMethod("Run").Invoke(null, new object[] { name }); }
            catch (TargetInvocationException e) { Console.WriteLine("; error: " + e.InnerException.GetType().Name + ": " + e.InnerException.Message); }
        }
    }
}
