using System;
using System.ComponentModel;
using System.Linq;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Catalyst.Web.DynamicData
{
    /// <summary>
    /// Holds DynamicFilterControls for the data source named by DataSourceID in its FilterTemplate.
    /// Buttons in the template with CommandName "Search" select the data source again, and with
    /// CommandName "Email" raise Email with a link to the page that carries the current filter values.
    /// </summary>
    [Designer("Catalyst.Web.DynamicData.Design.DynamicFilterFormDesigner, Catalyst.Web.DynamicData.Design")]
    [ParseChildren(true)]
    [PersistChildren(false)]
    public class DynamicFilterForm : DataBoundControl, INamingContainer
    {
        public event EventHandler<DynamicFilterFormEmailEventArgs> Email;

        [Browsable(false)]
        [PersistenceMode(PersistenceMode.InnerProperty)]
        [TemplateContainer(typeof(DynamicFilterForm))]
        public ITemplate FilterTemplate { get; set; }

        protected override HtmlTextWriterTag TagKey
        {
            get { return HtmlTextWriterTag.Div; }
        }

        protected override void OnInit(EventArgs e)
        {
            base.OnInit(e);
            if (FilterTemplate != null) {
                FilterTemplate.InstantiateIn(this);
            }
        }

        /// <summary>
        /// The filters come from the table's columns, not from its rows: nothing is selected.
        /// </summary>
        protected override void PerformSelect()
        {
            RequiresDataBinding = false;
            MarkAsDataBound();
            OnDataBound(EventArgs.Empty);
        }

        protected override bool OnBubbleEvent(object source, EventArgs args)
        {
            var command = args as CommandEventArgs;
            if (command == null) {
                return false;
            }

            if (command.CommandName == "Search") {
                ((DynamicLinqDataSource)GetDataSource()).RaiseDataSourceChanged();
                return true;
            }
            if (command.CommandName == "Email") {
                if (Email != null) {
                    Email(this, new DynamicFilterFormEmailEventArgs(GetFilterUrl()));
                }
                return true;
            }
            return false;
        }

        /// <summary>
        /// The URL of this page with the filter values in its query string (format at
        /// FilterUserControlBase.GetQueryString); the filter controls read them back on the first request.
        /// </summary>
        private string GetFilterUrl()
        {
            return Page.Request.Url.GetLeftPart(UriPartial.Path) + "?" +
                   FilterUserControlBase.GetQueryString(DynamicFilterControl.FindAll(this).Select(filter => filter.FilterUserControl));
        }
    }
}
