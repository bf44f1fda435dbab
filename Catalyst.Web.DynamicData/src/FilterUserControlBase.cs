using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Globalization;
using System.Linq;
using System.Web.DynamicData;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Catalyst.Web.DynamicData
{
    /// <summary>
    /// Base of the filter templates: a user control that filters one column. DynamicFilterControl
    /// loads it and sets its Column; the data source asks it for its where parameters when it selects.
    /// </summary>
    public abstract class FilterUserControlBase : UserControl
    {
        public MetaColumn Column { get; internal set; }

        public MetaForeignKeyColumn ForeignKeyColumn
        {
            get { return Column as MetaForeignKeyColumn; }
        }

        /// <summary>
        /// Returns the expression parameters for the column made from the current filter values.
        /// </summary>
        public abstract IEnumerable<Parameter> GetWhereParameters(IDynamicDataSource dataSource);

        /// <summary>
        /// Adds one item for each row of the parent table: its display text and its key value.
        /// </summary>
        protected void PopulateListControl(ListControl listControl)
        {
            MetaTable parentTable = ForeignKeyColumn.ParentTable;
            foreach (object row in parentTable.GetQuery()) {
                listControl.Items.Add(new ListItem(parentTable.GetDisplayString(row), parentTable.GetPrimaryKeyString(row)));
            }
        }

        /// <summary>
        /// Makes the validator reject text that is no number of the column's type; empty text passes.
        /// </summary>
        protected void SetUpValidator(RegularExpressionValidator validator)
        {
            if (Column.IsInteger) {
                validator.ValidationExpression = @"-?\d+";
                validator.ErrorMessage = String.Format(CultureInfo.CurrentCulture, "{0} must be a whole number.", Column.DisplayName);
            }
            else {
                validator.ValidationExpression = @"-?(\d+\.?\d*|\.\d+)";
                validator.ErrorMessage = String.Format(CultureInfo.CurrentCulture, "{0} must be a number.", Column.DisplayName);
            }
        }

        /// <summary>
        /// Whether the template's validators accept its text; the data source leaves out a filter
        /// whose text they reject.
        /// </summary>
        internal bool IsValid
        {
            get { return Validators(this).All(validator => { validator.Validate(); return validator.IsValid; }); }
        }

        private static IEnumerable<BaseValidator> Validators(Control control)
        {
            foreach (Control child in control.Controls) {
                var validator = child as BaseValidator;
                if (validator != null) {
                    yield return validator;
                }
                foreach (BaseValidator descendant in Validators(child)) {
                    yield return descendant;
                }
            }
        }

        /// <summary>
        /// Adds the current filter values to the query string of a filter link, leaving empty ones out.
        /// </summary>
        internal abstract void SaveValues(NameValueCollection values);

        /// <summary>
        /// Sets the filter values from the query string of a filter link, where it has them.
        /// </summary>
        internal abstract void LoadValues(NameValueCollection values);

        /// <summary>
        /// The query string of the filters' current values: the column name for a single value or a
        /// comma-separated list, the column name with ".Min" and ".Max" for a range, values escaped
        /// except for commas, e.g. Name=road%20bike&amp;ListPrice.Min=10&amp;ListPrice.Max=500&amp;ProductModel=1,2,
        /// </summary>
        internal static string GetQueryString(IEnumerable<FilterUserControlBase> filters)
        {
            var values = new NameValueCollection();
            foreach (FilterUserControlBase filter in filters) {
                filter.SaveValues(values);
            }
            return String.Join("&", values.AllKeys.Select(key => Escape(key) + "=" + Escape(values[key])).ToArray());
        }

        private static string Escape(string text)
        {
            return Uri.EscapeDataString(text).Replace("%2C", ",");
        }

        internal static void AddValue(NameValueCollection values, string key, string value)
        {
            if (!String.IsNullOrEmpty(value)) {
                values.Add(key, value);
            }
        }
    }
}
