// Stand-in for the map server's administration, as a runner host command beside the data connect:
//   MAPSITEACCOUNT  a site of the in-process map server and a user's account on it (site address, user,
//                   password), as the site's administrator sets it up; the publish logs on with it.
//   MAPSITERESOURCES the resources of a site folder with their content, as the site's repository holds them
//                   (site address, user, password, folder), read through a logon with that account.
using System;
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

        private static void ListSiteResources()
        {
            string site = Ask("Site address: "), user = Ask("User name: "), password = Ask("Password: "), folder = Ask("Folder: ");
            if (string.IsNullOrEmpty(site) || string.IsNullOrEmpty(user) || password == null) return;
            Connection connection;
            try { connection = new Connection(site, user, password); }
            catch (Exception e) when (e is UnauthorizedAccessException || e is System.Net.WebException) { Ed.WriteMessage(e.Message + "\n"); return; }
            foreach (string id in connection.GetResourceIds(folder))
                Ed.WriteMessage(id + "\n" + connection.NewResourceInfo(id).Content + "\n");
        }
    }
}
