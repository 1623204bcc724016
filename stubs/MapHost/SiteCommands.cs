// Stand-in for the map server's administration, for the runner (NETLOAD MapHost.dll):
//   SITEACCOUNT  sets up a site of the in-process map server and an account on it, as its administrator
//                does: the site's address, the user name and the password.
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Runtime;
using CoreApp = Autodesk.AutoCAD.ApplicationServices.Core.Application;

namespace Autodesk.MapGuide.Studio.Site
{
    public static class SiteCommands
    {
        [CommandMethod("SITEACCOUNT")]
        public static void SiteAccountCommand()
        {
            var ed = CoreApp.DocumentManager.MdiActiveDocument.Editor;
            var site = ed.GetString("Site address: "); if (site.Status != PromptStatus.OK) return;
            var user = ed.GetString("User name: "); if (user.Status != PromptStatus.OK) return;
            var password = ed.GetString("Password: "); if (password.Status != PromptStatus.OK) return;
            Sites.Create(site.StringResult.Trim(), user.StringResult.Trim(), password.StringResult);
            ed.WriteMessage("\nAccount " + user.StringResult.Trim() + " on " + site.StringResult.Trim() + "\n");
        }
    }
}
