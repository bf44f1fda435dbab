/*
 * Single-choice foreign key filter. The drop-down is filled from the parent table at init, and its
 * selected value is compared with the parent table's first primary key column.
 */
using System;
using System.Data.Linq.Mapping;
using Catalyst.Web.DynamicData;

namespace ElnoZa.DynamicData.FilterTemplates {
  public partial class ForeignKey : EqualsFilterUserControlBase {
    protected void Page_Init(object sender, EventArgs e) {
      PopulateListControl(DropDownList1);
    }

    public override string Value {
      get { return DropDownList1.SelectedValue; }
      set {
        // Clearing the selection first means a value with no matching item leaves nothing
        // selected, not the previous choice.
        DropDownList1.SelectedIndex = -1;
        var item = DropDownList1.Items.FindByValue(value);
        if (item != null)
          item.Selected = true;
      }
    }

    public override System.TypeCode ValueType
    {
      get { return ForeignKeyColumn.ParentTable.PrimaryKeyColumns[0].TypeCode; }
    }

    public override System.Collections.Generic.IEnumerable<System.Web.UI.WebControls.Parameter> GetWhereParameters(System.Web.DynamicData.IDynamicDataSource dataSource) {
      // The name joins the column and key names with a dot, for example "Category.ID".
      yield return new EqualsExpressionParameter {
        Name = string.Format("{0}.{1}", Column.Name, ForeignKeyColumn.ParentTable.PrimaryKeyColumns[0].Name), ValueType = this.ValueType, Value = this.Value
      };
    }
  }
}
