// Stand-in for the map server's administration, as a runner host command beside the data connect:
//   MAPSITEACCOUNT  a site of the in-process map server and a user's account on it (site address, user,
//                   password), as the site's administrator sets it up; the publish logs on with it.
using Autodesk.MapGuide.Studio.Site;

namespace Autodesk.Gis.Map.Platform
{
    public static partial class DataConnect
    {
        private static void CreateSiteAccount()
        {
            string site = Ask("Site address: "), user = Ask("User name: "), password = Ask("Password: ");
            if (string.IsNullOrEmpty(site) || string.IsNullOrEmpty(user) || password == null) return;
            Sites.Create(site, user, password);
            Ed.WriteMessage("Site " + site + ": account " + user + "\n");
        }
    }
}
