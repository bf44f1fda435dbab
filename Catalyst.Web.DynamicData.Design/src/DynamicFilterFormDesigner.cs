/*
 * Design-time support for DynamicFilterForm. It turns on template editing and exposes the
 * control's single FilterTemplate as one editable group. It falls back to the empty placeholder
 * whenever there is no template or the base rendering produces nothing.
 */
using System.Web.UI;
using System.Web.UI.Design;
using System.Web.UI.Design.WebControls;

namespace Catalyst.Web.DynamicData.Design
{
    public class DynamicFilterFormDesigner : DynamicFilterContainerBaseDesigner
    {
        private TemplateGroupCollection _templateGroups;

        public override void Initialize(System.ComponentModel.IComponent component)
        {
            base.Initialize(component);

            SetViewFlags(ViewFlags.TemplateEditing, true);
        }

        public DynamicFilterForm FilterControl
        {
            get { return (DynamicFilterForm)Component; }
        }

        public override TemplateGroupCollection TemplateGroups
        {
            get
            {
                // Built once and cached, so the designer keeps handing back the same group. The
                // definition edits the component's "FilterTemplate" property, and the false flag
                // lets the template hold markup besides server controls.
                if(_templateGroups == null)
                {
                    var templateDefinition = new TemplateDefinition(this, "FilterTemplate", Component, "FilterTemplate", false);
                    var templateGroup = new TemplateGroup("FilterTemplate");
                    templateGroup.AddTemplateDefinition(templateDefinition);

                    _templateGroups = new TemplateGroupCollection();
                    _templateGroups.Add(templateGroup);
                }

                return _templateGroups;
            }
        }

        public override string GetDesignTimeHtml()
        {
            // Checking the template first means the base designer is never asked to render a form
            // that has nothing to show.
            if (FilterControl == null || FilterControl.FilterTemplate == null)
            {
                return GetEmptyDesignTimeHtml();
            }

            string designTimeHtml = base.GetDesignTimeHtml();

            if(string.IsNullOrEmpty(designTimeHtml))
            {
                return GetEmptyDesignTimeHtml();
            }

            return designTimeHtml;
        }
    }
}
