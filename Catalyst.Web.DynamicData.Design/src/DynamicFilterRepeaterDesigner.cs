/*
 * Renders a design-time preview of DynamicFilterRepeater. Its header, item and footer templates
 * are moved onto a throwaway Repeater, which is bound to five dummy rows and rendered to HTML. Any
 * failure becomes the base designer's error block.
 */
using System;
using System.IO;
using System.Text;
using System.Web.UI;
using System.Web.UI.Design;
using System.Web.UI.WebControls;
using Catalyst.Web.DynamicData;

namespace Catalyst.Web.DynamicData.Design
{
    public class DynamicFilterRepeaterDesigner : DynamicFilterContainerBaseDesigner
    {
        public DynamicFilterRepeater FilterRepeater
        {
            get { return (DynamicFilterRepeater)Component; }
        }

        public override string GetDesignTimeHtml()
        {
            try
            {
                var repeater = new System.Web.UI.WebControls.Repeater();
                repeater.HeaderTemplate = FilterRepeater.HeaderTemplate;
                repeater.ItemTemplate = FilterRepeater.ItemTemplate;
                repeater.FooterTemplate = FilterRepeater.FooterTemplate;
                // Only the count matters for the preview: five entries produce five copies of
                // ItemTemplate between the header and the footer.
                repeater.DataSource = new System.Collections.Generic.List<int>{0, 1, 2, 3, 4};
                repeater.DataBind();

                var sb = new StringBuilder();

                using (HtmlTextWriter writer = new HtmlTextWriter(new StringWriter(sb)))
                {
                    repeater.RenderControl(writer);
                    return sb.ToString();
                }
            }
            catch (Exception exception)
            {
                return base.GetErrorDesignTimeHtml(exception);
            }
        }
    }
}
