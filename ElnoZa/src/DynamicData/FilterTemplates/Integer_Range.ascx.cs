/*
 * Range filter whose bounds are the raw texts of two boxes, each typed by the column's type code.
 */
using System;
using System.Web.UI.WebControls;
using Catalyst.Web.DynamicData;

namespace ElnoZa.DynamicData.FilterTemplates {
  public partial class Integer_Range : RangeFilterUserControlBase {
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
      // Each bound has its own validator, so both are registered after the base load runs.
      SetUpValidator(RegularExpressionValidator1);
      SetUpValidator(RegularExpressionValidator2);
    }

    public override System.TypeCode Type {
      get { return Column.TypeCode; }
    }
  }
}
