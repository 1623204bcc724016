/*
 * Pairs a site resource's info with a separately supplied full name and hands both to handlers
 * through the delegate declared here; the values are set once at construction and exposed
 * read-only.
 */
using Studio = Autodesk.MapGuide.Studio;

namespace Autodesk.Gis.Map.MapPublish.UI
{
    public delegate void ResourceInfoEventHandler(object sender, ResourceInfoEventArgs e);

    public class ResourceInfoEventArgs
    {
        private Studio.Site.ResourceInfo resourceInfo;
        private string originalFullName;

        /// <summary>
        /// Neither argument is checked, so null values reach handlers as given.
        /// </summary>
        public ResourceInfoEventArgs(Studio.Site.ResourceInfo resourceInfo, string originalFullName)
        {
            this.resourceInfo = resourceInfo;
            this.originalFullName = originalFullName;
        }

        public Studio.Site.ResourceInfo ResourceInfo
        {
            get { return this.resourceInfo; }
        }

        public string OriginalFullName
        {
            get { return this.originalFullName; }
        }
    }
}
