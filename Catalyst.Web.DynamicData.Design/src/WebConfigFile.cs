/*
 * Registers the control assembly in the web application's web.config under the "asp" tag prefix
 * for the Catalyst.Web.DynamicData namespace, unless an entry already names that namespace.
 */
using System.Reflection;
using System.Web.Configuration;
using System.Web.UI;
using System.Web.UI.Design;

namespace Catalyst.Web.DynamicData.Design
{
    public class WebConfigFile
    {
        private IWebApplication _webApplication;

        public WebConfigFile(IWebApplication webApplication)
        {
            _webApplication = webApplication;
        }

        public void AddAssembly()
        {
            var webConfig = _webApplication.OpenWebConfiguration(false);
            var pageSection = webConfig.GetSection("system.web/pages") as PagesSection;
            var controlSection = pageSection.Controls;

            // An existing registration of the namespace, whatever its prefix or assembly, ends the
            // call without saving, so repeated designer initialization adds no duplicates.
            foreach (TagPrefixInfo info in controlSection)
            {
                if (info.Namespace == "Catalyst.Web.DynamicData")
                {
                    return;
                }
            }
            pageSection.Controls.Add(new TagPrefixInfo("asp", "Catalyst.Web.DynamicData", GetAssemblyFullName(), null, null));
            webConfig.Save();
        }

        private string GetAssemblyFullName()
        {
            // The full name, including version and culture, is taken from the assembly that
            // defines DynamicFilterControl.
            return Assembly.GetAssembly(typeof(DynamicFilterControl)).FullName;
        }
    }
}
