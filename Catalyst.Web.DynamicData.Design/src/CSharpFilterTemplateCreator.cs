/*
 * Supplies the C# variant of filter template creation: templates come from the "CSharp" folder,
 * and $rootnamespace$ becomes the default namespace plus ".DynamicData.FilterTemplates", so MyApp
 * yields MyApp.DynamicData.FilterTemplates.
 */
using EnvDTE;

namespace Catalyst.Web.DynamicData.Design
{
    internal class CSharpFilterTemplateCreator : FilterTemplateCreator
    {
        protected override string LanguageTemplateFolder
        {
            get{ return "CSharp"; }
        }

        protected override void ReplaceNamespace()
        {
            ReplaceParameter("$rootnamespace$",
                             string.Format("{0}.DynamicData.FilterTemplates",
                                           Project.Properties.Item("DefaultNamespace").Value));
        }

        public CSharpFilterTemplateCreator(Project project) : base(project) { }
    }
}
