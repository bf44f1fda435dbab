/*
 * Range filter whose bounds are the raw texts of two boxes. On load it registers a
 * regular-expression validator through the base class.
 */
using System;
using Catalyst.Web.DynamicData;

namespace ElnoZa.DynamicData.FilterTemplates {
  public partial class Decimal_Range : RangeFilterUserControlBase {
    public override string MinValue {
      get { return tbMin.Text; }
      set { tbMin.Text = value; }
    }

    public override string MaxValue {
      get { return tbMax.Text; }
      set { tbMax.Text = value; }
    }

    protected override void OnLoad(EventArgs e) {
      base.OnLoad(e);
      SetUpValidator(RegularExpressionValidator1);
    }

    public override System.TypeCode Type {
      // The range takes the bound column's own type code, not a fixed one.
      get { return Column.TypeCode; }
    }
  }
}
