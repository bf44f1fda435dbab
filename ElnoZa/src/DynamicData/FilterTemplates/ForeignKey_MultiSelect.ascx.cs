/*
 * Multi-choice foreign key filter. The list box is filled from the parent table at init, and the
 * selected keys are joined into a comma list. That list goes out as an in-expression on the parent
 * table's first primary key column.
 */
using System;
using System.Data.Linq.Mapping;
using System.Text;
using System.Web.UI;
using Catalyst.Web.DynamicData;

namespace ElnoZa.DynamicData.FilterTemplates {
  public partial class ForeignKey_MultiSelect : InFilterUserControlBase {
    protected void Page_Init(object sender, EventArgs e) {
      PopulateListControl(ListBox1);
    }

    public override string ValueList {
      get {
        StringBuilder sb = new StringBuilder();
        foreach (System.Web.UI.WebControls.ListItem item in ListBox1.Items) {
          // Each value gets a trailing comma, so keys 3 and 7 give "3,7,", and no selection gives
          // an empty string.
          if (item.Selected)
            sb.AppendFormat("{0},", item.Value);
        }
        return sb.ToString();
      }
      set {
        // The selection is cleared first. Split pieces with no matching item, such as the empty
        // piece after a trailing comma, are skipped.
        ListBox1.SelectedIndex = -1;
        foreach (string val in value.Split(',')) {
          System.Web.UI.WebControls.ListItem item = ListBox1.Items.FindByValue(val);
          if (item != null)
            item.Selected = true;
        }
      }
    }

    public override System.TypeCode ValueType {
      get { return ForeignKeyColumn.ParentTable.PrimaryKeyColumns[0].TypeCode; }
    }

    public override System.Collections.Generic.IEnumerable<System.Web.UI.WebControls.Parameter> GetWhereParameters(System.Web.DynamicData.IDynamicDataSource dataSource) {
      yield return new InExpressionParameter {
        Name = string.Format("{0}.{1}", Column.Name, ForeignKeyColumn.ParentTable.PrimaryKeyColumns[0].Name), ValueType = this.ValueType, ValueList = this.ValueList
      };
    }
  }
}
