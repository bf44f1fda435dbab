using System;
using System.Collections.Generic;
using System.Linq;
using System.Web.DynamicData;
using System.Web.UI;
using System.Web.UI.WebControls;
using Catalyst.ComponentModel.DataAnnotations;

namespace Catalyst.Web.DynamicData
{
    /// <summary>
    /// Shows the filter template of one column of its data source's table. The template follows
    /// the column's UIHint, its type and the mode of its FilterAttribute (Equals where none).
    /// </summary>
    public class DynamicFilterControl : Control, INamingContainer
    {
        /// <summary>
        /// The name of the column to filter.
        /// </summary>
        public string DataField { get; set; }

        /// <summary>
        /// The data source to filter; inside a DynamicFilterForm or DynamicFilterRepeater it may be
        /// left empty, and theirs is taken.
        /// </summary>
        public string DataSourceID { get; set; }

        internal FilterUserControlBase FilterUserControl { get; private set; }

        /// <summary>
        /// Loads the template here so that its postback values load normally, and registers it with
        /// the data source, which asks it for its where parameters when it selects.
        /// </summary>
        protected override void OnInit(EventArgs e)
        {
            base.OnInit(e);

            Control dataSource = FindDataSource();
            MetaColumn column = ((IDynamicDataSource)dataSource).GetTable().GetColumn(DataField);
            FilterAttribute filter = column.Attributes.OfType<FilterAttribute>().FirstOrDefault();
            FilterControlMode mode = filter == null ? FilterControlMode.Equals : (FilterControlMode)filter.FilterMode;

            FilterUserControl = (FilterUserControlBase)Page.LoadControl(FilterTemplateManager.GetFieldTemplatePath(column.UIHint, column, mode));
            FilterUserControl.ID = "FilterTemplate";
            FilterUserControl.Column = column;
            Controls.Add(FilterUserControl);

            var linqDataSource = dataSource as DynamicLinqDataSource;
            if (linqDataSource != null) {
                linqDataSource.Filters.Add(FilterUserControl);
            }
        }

        /// <summary>
        /// On the first request, takes the filter values from the query string of a filter link.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            if (!Page.IsPostBack) {
                FilterUserControl.LoadValues(Page.Request.QueryString);
            }
        }

        /// <summary>
        /// The DynamicFilterControls within the control, at any depth.
        /// </summary>
        internal static IEnumerable<DynamicFilterControl> FindAll(Control control)
        {
            foreach (Control child in control.Controls) {
                var filter = child as DynamicFilterControl;
                if (filter != null) {
                    yield return filter;
                }
                else {
                    foreach (DynamicFilterControl descendant in FindAll(child)) {
                        yield return descendant;
                    }
                }
            }
        }

        private Control FindDataSource()
        {
            string dataSourceId = DataSourceID;
            for (Control parent = Parent; String.IsNullOrEmpty(dataSourceId) && parent != null; parent = parent.Parent) {
                if (parent is DynamicFilterForm || parent is DynamicFilterRepeater) {
                    dataSourceId = ((DataBoundControl)parent).DataSourceID;
                }
            }

            for (Control container = NamingContainer; container != null; container = container.NamingContainer) {
                Control dataSource = container.FindControl(dataSourceId);
                if (dataSource != null) {
                    return dataSource;
                }
            }
            throw new InvalidOperationException(String.Format("The data source '{0}' of the DynamicFilterControl '{1}' was not found.", dataSourceId, ID));
        }
    }
}
