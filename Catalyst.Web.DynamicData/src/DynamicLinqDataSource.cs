using System;
using System.Collections.Generic;
using System.Web;
using System.Web.UI.WebControls;

namespace Catalyst.Web.DynamicData
{
    /// <summary>
    /// A LinqDataSource whose own view selects with the where parameters of the filters that point
    /// at it, and with Where, OrderBy, sorting and paging, which Mono's view ignores; it also updates,
    /// inserts and deletes.
    /// </summary>
    public class DynamicLinqDataSource : LinqDataSource
    {
        private const string FilterValuesKey = "FilterValues";

        /// <summary>
        /// The filter user controls that DynamicFilterControl registers in its OnInit; the view asks
        /// them for their where parameters each time it selects.
        /// </summary>
        internal readonly List<FilterUserControlBase> Filters = new List<FilterUserControlBase>();

        public DynamicLinqDataSource()
        {
        }

        protected override LinqDataSourceView CreateView()
        {
            return new DynamicLinqDataSourceView(this, "DefaultView", HttpContext.Current);
        }

        protected override void OnInit(EventArgs e)
        {
            base.OnInit(e);
            Page.LoadComplete += OnPageLoadComplete;
        }

        /// <summary>
        /// Makes the bound controls select again when a postback changed the filter values, so that
        /// applying a filter lists only the matching rows.
        /// </summary>
        private void OnPageLoadComplete(object sender, EventArgs e)
        {
            string filterValues = FilterUserControlBase.GetQueryString(Filters);
            if (Page.IsPostBack && filterValues != (string)ViewState[FilterValuesKey]) {
                RaiseDataSourceChanged();
            }
            ViewState[FilterValuesKey] = filterValues;
        }

        internal void RaiseDataSourceChanged()
        {
            RaiseDataSourceChangedEvent(EventArgs.Empty);
        }
    }
}
