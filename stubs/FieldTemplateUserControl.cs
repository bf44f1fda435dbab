// Stand-in for the members of Mono's FieldTemplateUserControl that the field templates in
// DynamicData/FieldTemplates use (they inherit this class): FieldValue is never set; FormatFieldValue,
// ConvertEditedValue, ExtractValues, ExtractForeignKey, PopulateListControl and ForeignKeyPath
// (MetaForeignKeyColumn.GetForeignKeyPath) throw NotImplementedException; ChildrenPath
// (MetaChildrenColumn.GetChildrenPath) fails; GetForeignKeyString throws.
using System;
using System.Collections;
using System.Collections.Specialized;
using System.Linq;
using System.Web;
using System.Web.DynamicData;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Stubs
{
    /// <summary>
    /// Gives the field templates values read off the bound row by column name, formatted with the
    /// host's formatting options. Foreign key values are read off the row under the column's
    /// ForeignKeyNames. ForeignKeyString joins them with commas, and ExtractForeignKey splits a
    /// comma-joined value back into the dictionary, matching parts to names by position.
    /// PopulateListControl adds one item per parent row, with the row's display string as text and
    /// its primary key string as value.
    /// </summary>
    public class FieldTemplateUserControl : System.Web.DynamicData.FieldTemplateUserControl
    {
        public override object FieldValue
        {
            get { return Row == null ? null : DataBinder.GetPropertyValue(Row, Column.Name); }
        }

        public override string FieldValueString
        {
            get { return FormatFieldValue(FieldValue); }
        }

        public override string FieldValueEditString
        {
            get { return FieldValue == null ? String.Empty : FieldValue.ToString(); }
        }

        protected new string ForeignKeyPath
        {
            get { return ForeignKeyColumn.ParentTable.GetActionPath(PageAction.Details, ForeignKeyValues()); }
        }

        protected new string ChildrenPath
        {
            // The child table's List path with the row's key values under the child's foreign key names.
            get
            {
                var foreignKey = (MetaForeignKeyColumn)ChildrenColumn.ColumnInOtherTable;
                var values = ChildrenColumn.Provider.Association.ForeignKeyNames.Select(name => DataBinder.GetPropertyValue(Row, name));
                return ChildrenColumn.ChildTable.ListActionPath + "?" + String.Join("&",
                    foreignKey.ForeignKeyNames.Zip(values, (name, value) => name + "=" + HttpUtility.UrlEncode(Convert.ToString(value))));
            }
        }

        // The row's foreign key values, comma separated, as the drop-down's values are.
        protected string ForeignKeyString
        {
            get { return String.Join(",", ForeignKeyValues().Select(v => Convert.ToString(v))); }
        }

        public override string FormatFieldValue(object fieldValue)
        {
            IFieldFormattingOptions options = Host.FormattingOptions;
            string text = fieldValue == null ? options.NullDisplayText
                : String.IsNullOrEmpty(options.DataFormatString) ? fieldValue.ToString() : String.Format(options.DataFormatString, fieldValue);
            return options.HtmlEncode ? HttpUtility.HtmlEncode(text) : text;
        }

        protected override object ConvertEditedValue(string value)
        {
            return value.Length == 0 && Host.FormattingOptions.ConvertEmptyStringToNull ? null : value;
        }

        // Read-only templates extract nothing.
        protected override void ExtractValues(IOrderedDictionary dictionary)
        {
        }

        protected new void ExtractForeignKey(IDictionary dictionary, string selectedValue)
        {
            string[] values = String.IsNullOrEmpty(selectedValue) ? null : selectedValue.Split(',');
            for (int i = 0; i < ForeignKeyColumn.ForeignKeyNames.Count; i++)
            {
                dictionary[ForeignKeyColumn.ForeignKeyNames[i]] = values == null ? null : values[i];
            }
        }

        protected new void PopulateListControl(ListControl listControl)
        {
            MetaTable parentTable = ForeignKeyColumn.ParentTable;
            foreach (object row in parentTable.GetQuery(parentTable.CreateContext()))
            {
                listControl.Items.Add(new ListItem(parentTable.GetDisplayString(row), parentTable.GetPrimaryKeyString(row)));
            }
        }

        private object[] ForeignKeyValues()
        {
            return ForeignKeyColumn.ForeignKeyNames.Select(name => DataBinder.GetPropertyValue(Row, name)).ToArray();
        }
    }
}
